''' <summary>
''' Dialog listing the languages embedded in the program as "Smartmailer.&lt;language&gt;.resources";
''' OK makes the chosen one SmartNewsletter.SelectedLanguageUse.
''' </summary>
Public Class SelectLanguage

    ''' <summary>
    ''' Only embedded resources named with this prefix and suffix are listed; the part between them
    ''' is the language name shown and stored.
    ''' </summary>
    Private Const ResourcePrefix As String = "Smartmailer."
    Private Const ResourceSuffix As String = ".resources"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' With nothing chosen the current language stays.
        If ListBox1.SelectedIndex >= 0 Then
            SmartNewsletter.SelectedLanguageUse = CStr(ListBox1.SelectedItem)
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SelectLanguage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OK_Button.Text = SmartNewsletter.myManager.GetString("ButtonOK")
        Cancel_Button.Text = SmartNewsletter.myManager.GetString("ButtonCancel")
        Me.Text = SmartNewsletter.myManager.GetString("Menu2_1")

        ListBox1.Items.Clear()
        For Each resourceName As String In GetType(SelectLanguage).Assembly.GetManifestResourceNames()
            ' Ordinal comparison makes the match case-sensitive and independent of the current
            ' culture.
            If resourceName.StartsWith(ResourcePrefix, StringComparison.Ordinal) And resourceName.EndsWith(ResourceSuffix, StringComparison.Ordinal) Then
                ' For "Smartmailer.en.resources" (24 characters) this takes Substring(12, 24 - 12
                ' - 10), which is "en".
                ListBox1.Items.Add(resourceName.Substring(ResourcePrefix.Length, resourceName.Length - ResourcePrefix.Length - ResourceSuffix.Length))
            End If
        Next
        ' IndexOf gives -1 when the current language is not listed, which leaves nothing selected,
        ' so OK then keeps the current language.
        ListBox1.SelectedIndex = ListBox1.Items.IndexOf(SmartNewsletter.SelectedLanguageUse)
    End Sub
End Class
