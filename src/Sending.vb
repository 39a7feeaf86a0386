''' <summary>
''' Progress dialog for a newsletter or test send. NewsletterSender fills the bar, the labels and
''' the result lines, and reads CheckBox1 when the send ends.
''' </summary>
Public Class Sending

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancels a send that is running; with no send running the dialog closes.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        If NewsletterSender.Myworker IsNot Nothing AndAlso NewsletterSender.Myworker.IsBusy Then
            NewsletterSender.Myworker.CancelAsync()
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub Sending_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OK_Button.Text = SmartNewsletter.myManager.GetString("ButtonOK")
        Cancel_Button.Text = SmartNewsletter.myManager.GetString("ButtonCancel")
        Me.Text = SmartNewsletter.myManager.GetString("Tab4")
    End Sub
End Class
