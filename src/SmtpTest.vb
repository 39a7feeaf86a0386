''' <summary>
''' Runs the SMTP test of SMTPService and shows its output while it runs.
''' </summary>
Public Class SmtpTest

    ''' <summary>
    ''' True while SMTPService runs; its WorkComplete sets it False.
    ''' </summary>
    Public RunTimer As Boolean

    Private Sub SmtpTest_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        RunTimer = True
        SMTPService.Main()
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Copies the output into TextBox1; the tick after RunTimer turns False copies the last lines
    ''' and stops the timer.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If TextBox1.Text <> SMTPService.OutputData Then
            TextBox1.Text = SMTPService.OutputData
            TextBox1.SelectionStart = TextBox1.TextLength
            TextBox1.ScrollToCaret()
        End If
        If Not RunTimer Then
            Timer1.Enabled = False
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancels a test that is running; with no test running the dialog closes.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        If SMTPService.worker IsNot Nothing AndAlso SMTPService.worker.IsBusy Then
            SMTPService.worker.CancelAsync()
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub SmtpTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OK_Button.Text = SmartNewsletter.myManager.GetString("ButtonOK")
        Cancel_Button.Text = SmartNewsletter.myManager.GetString("ButtonCancel")
        Me.Text = SmartNewsletter.myManager.GetString("SmtpTestTitle")
    End Sub
End Class
