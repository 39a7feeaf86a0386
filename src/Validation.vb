''' <summary>
''' Decides whether an address is accepted during list import.
''' </summary>
Module Validation

    Public Function CheckEmail(ByVal EmailAddress As String) As Boolean
        'Retunere True hvis eMailen er korrekt opbygget.
        Dim myRegExp As String
        Dim myValidator As System.Text.RegularExpressions.Regex

        ' The whole text must be the address; blanks around it, as a padded column gives, pass.
        myRegExp = "^\s*\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*\s*$"

        myValidator = New System.Text.RegularExpressions.Regex(myRegExp)

        If (myValidator.IsMatch(EmailAddress)) Then Return True

        Return False

    End Function

End Module
