''' <summary>
''' Modeless dialog that adds one recipient to the current profile.
''' </summary>
Public Class MottakereAdd

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' An invalid address shows EmailValid and keeps the dialog open.
        If Validation.CheckEmail(TextBox3.Text) Then
            SmartNewsletter.MyProfile.Recivers.Add(New Person(TextBox1.Text, TextBox2.Text, TextBox3.Text))
            SmartNewsletter.DataGridView1.DataSource = Nothing
            SmartNewsletter.DataGridView1.DataSource = SmartNewsletter.MyProfile.Recivers
            SmartNewsletter.DataGridView1.Enabled = True
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox(SmartNewsletter.myManager.GetString("EmailValid"))
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The recipient buttons, disabled while this dialog is open, come back however it closes.
    ''' </summary>
    Private Sub MottakereAdd_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SmartNewsletter.GroupBox5.Enabled = True
    End Sub

    Private Sub MottakereAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OK_Button.Text = SmartNewsletter.myManager.GetString("ButtonOK")
        Cancel_Button.Text = SmartNewsletter.myManager.GetString("ButtonCancel")
        Me.Text = SmartNewsletter.myManager.GetString("ContactTitle")
        GroupBox1.Text = SmartNewsletter.myManager.GetString("ContactTitle")
        Label1.Text = SmartNewsletter.myManager.GetString("ContactFirstname")
        Label2.Text = SmartNewsletter.myManager.GetString("ContactLastname")
        Label3.Text = SmartNewsletter.myManager.GetString("ContactEmail")
    End Sub
End Class
