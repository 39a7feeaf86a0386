''' <summary>
''' Shows the program's name, version and copyright from the assembly.
''' </summary>
Public Class About

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub

    Private Sub About_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' Texts come from the shared resource manager, so they follow the chosen language.
        OK_Button.Text = SmartNewsletter.myManager.GetString("ButtonOK")
        Me.Text = SmartNewsletter.myManager.GetString("Menu3_3")

        Label1.Text = My.Application.Info.ProductName
        Label2.Text = "Version " & My.Application.Info.Version.ToString()
        Label3.Text = My.Application.Info.Copyright
    End Sub
End Class
