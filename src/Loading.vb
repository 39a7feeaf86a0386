''' <summary>
''' Progress and log dialog for the profile open/save and the recipient imports. The running job
''' writes TextBox1, drives Timer1 and enables OK_Button when it ends.
''' </summary>
Public Class Loading

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancels the job that is running; with no job running the dialog closes.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Dim Busy As Boolean = False
        For Each w As System.ComponentModel.BackgroundWorker In New System.ComponentModel.BackgroundWorker() {HelperModule.worker, SaveFile.worker, DoImportFile.worker, DoMSSQL.worker, DoMySQL.worker}
            If w IsNot Nothing AndAlso w.IsBusy Then
                w.CancelAsync()
                Busy = True
            End If
        Next
        If Not Busy Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Moves the bar while a job runs, starting again from 0 after 100.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If ProgressBar1.Value + 5 > ProgressBar1.Maximum Then
            ProgressBar1.Value = 0
        Else
            ProgressBar1.Value += 5
        End If
    End Sub

    Private Sub Loading_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OK_Button.Text = SmartNewsletter.myManager.GetString("ButtonOK")
        Cancel_Button.Text = SmartNewsletter.myManager.GetString("ButtonCancel")
    End Sub
End Class
