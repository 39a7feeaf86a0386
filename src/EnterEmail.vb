''' <summary>
''' Asks for an email address, checks it with Validation.CheckEmail, and stores it in
''' SmartNewsletter.getEmailAddress before closing with OK. Cancel closes without storing anything.
''' </summary>
Public Class EnterEmail

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Empty and invalid input show the same message and leave the dialog open, so the user can
        ' retry.
        If Len(Me.TextBox1.Text) > 0 Then
            If Validation.CheckEmail(Me.TextBox1.Text) = True Then
                ' The address is stored only after it passes validation.
                SmartNewsletter.getEmailAddress = Me.TextBox1.Text
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                MsgBox(SmartNewsletter.myManager.GetString("TestError"))
            End If
        Else
            MsgBox(SmartNewsletter.myManager.GetString("TestError"))
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub EnterEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.OK_Button.Text = SmartNewsletter.myManager.GetString("ButtonOK")
        Me.Cancel_Button.Text = SmartNewsletter.myManager.GetString("ButtonCancel")
        Me.Text = SmartNewsletter.myManager.GetString("TestTitle2")
        GroupBox1.Text = SmartNewsletter.myManager.GetString("TestTitle1")
        Label1.Text = SmartNewsletter.myManager.GetString("TestText")
    End Sub
End Class
