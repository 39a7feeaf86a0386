''' <summary>
''' Shows the send log that NewsletterSender puts into RichTextBox1.
''' </summary>
Public Class ViewLogg

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ViewLogg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OK_Button.Text = SmartNewsletter.myManager.GetString("ButtonOK")
    End Sub
End Class
