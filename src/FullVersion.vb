''' <summary>
''' Accepts a serial typed into TextBox1 only when it is non-empty, passes StartupHelper.CheckInput
''' and is then stored by StartupHelper.WriteWinSettings, checked in that order. Each failing step
''' shows its own localized message and leaves the dialog open for another try. Cancel closes with
''' DialogResult.Cancel, and the load handler takes every caption from SmartNewsletter.myManager.
''' </summary>
Public Class FullVersion

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Stays False on every failure path, so the form closes with OK only after the serial has
        ' been written.
        Dim exitFlag As Boolean = False
        If Len(TextBox1.Text) > 0 Then
            If StartupHelper.CheckInput(TextBox1.Text) Then
                If StartupHelper.WriteWinSettings(TextBox1.Text) Then
                    exitFlag = True
                Else
                    MsgBox(SmartNewsletter.myManager.GetString("FullError1"))
                End If
            Else
                MsgBox(SmartNewsletter.myManager.GetString("FullError2"))
            End If
        Else
            MsgBox(SmartNewsletter.myManager.GetString("FullError3"))
        End If
        If exitFlag Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FullVersion_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        OK_Button.Text = SmartNewsletter.myManager.GetString("ButtonOK")
        Cancel_Button.Text = SmartNewsletter.myManager.GetString("ButtonCancel")
        Me.Text = SmartNewsletter.myManager.GetString("FullTitle")
        GroupBox1.Text = SmartNewsletter.myManager.GetString("FullText")
        Label1.Text = SmartNewsletter.myManager.GetString("FullSerial")
    End Sub
End Class
