''' <summary>
''' Shows a localized message and closes with DialogResult OK or Cancel, depending on the button
''' pressed, so the caller can read the choice. All captions come from SmartNewsletter.myManager
''' when the form loads.
''' </summary>
Public Class HighLatency

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The title and the group box use separate keys, LatencyTitle and LatencyTitle2, while the
    ''' body text comes from LatencyText.
    ''' </summary>
    Private Sub HighLatency_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        OK_Button.Text = SmartNewsletter.myManager.GetString("ButtonOK")
        Cancel_Button.Text = SmartNewsletter.myManager.GetString("ButtonCancel")
        Me.Text = SmartNewsletter.myManager.GetString("LatencyTitle")
        GroupBox1.Text = SmartNewsletter.myManager.GetString("LatencyTitle2")
        Label1.Text = SmartNewsletter.myManager.GetString("LatencyText")
    End Sub
End Class
