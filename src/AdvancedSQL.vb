''' <summary>
''' Lets the user append extra SQL to a generated SELECT query and preview the combined statement.
''' On load it sets captions from the resource manager and builds the base query from the DBSettings
''' in getSettings, so the caller must assign getSettings before the form loads. It also seeds the
''' extra text from ExtraSQL, and every edit refreshes the preview. OK copies non-empty extra text
''' to both ImportMySql and ImportMsSql.
''' </summary>
Public Class AdvancedSQL
    Public getSettings As DBSettings
    Public QueryString As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Only non-empty text is copied, so clearing the box and pressing OK leaves the earlier
        ' ExtraString values in place.
        If Len(Me.TextBox1.Text) > 0 Then
            ImportMySql.ExtraString = TextBox1.Text
            ImportMsSql.ExtraString = TextBox1.Text
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub AdvancedSQL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.OK_Button.Text = SmartNewsletter.myManager.GetString("ButtonOK")
        Me.Cancel_Button.Text = SmartNewsletter.myManager.GetString("ButtonCancel")
        Me.Text = SmartNewsletter.myManager.GetString("AdvancedTitle")
        GroupBox1.Text = SmartNewsletter.myManager.GetString("AdvancedTitle")
        GroupBox2.Text = SmartNewsletter.myManager.GetString("AdvancedPreview")
        Label1.Text = SmartNewsletter.myManager.GetString("AdvancedText")
        Label2.Text = SmartNewsletter.myManager.GetString("AdvancedQuery")
        ' For example, email "mail", first name "first", empty last name and table "users" give
        ' "SELECT mail, first FROM users ", whose trailing space lets the extra text follow
        ' directly.
        QueryString = "SELECT " + getSettings.FieldEmail
        If Len(getSettings.FieldFirstname) > 0 Then
            QueryString = QueryString & ", " + getSettings.FieldFirstname
        End If
        If Len(getSettings.FieldLastname) > 0 Then
            QueryString = QueryString & ", " + getSettings.FieldLastname
        End If
        QueryString = QueryString + " FROM " + getSettings.Table & " "
        If Len(getSettings.ExtraSQL) > 0 Then
            TextBox1.Text = getSettings.ExtraSQL
        End If
        TextBox2.Text = QueryString + TextBox1.Text
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        TextBox2.Text = QueryString + TextBox1.Text
    End Sub
End Class
