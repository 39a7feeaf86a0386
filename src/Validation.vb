''' <summary>
''' Decides whether an address is accepted during list import.
''' </summary>
Module Validation

    Public Function CheckEmail(ByVal EmailAddress As String) As Boolean
        'Retunere True hvis eMailen er korrekt opbygget.
        Dim myRegExp As String
        Dim myValidator As System.Text.RegularExpressions.Regex

        myRegExp = "^\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*$"

        myValidator = New System.Text.RegularExpressions.Regex(myRegExp)

        If (myValidator.IsMatch(EmailAddress)) Then Return True

        Return False

    End Function

End Module
