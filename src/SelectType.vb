''' <summary>
''' Dialog offering the field types still free for a column mapping; OK stores the chosen one in
''' FeltType of both SQL import dialogs.
''' </summary>
Public Class SelectType

    ''' <summary>
    ''' The field types to offer; empty or Nothing slots are skipped.
    ''' </summary>
    Public Items As String()

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' With nothing chosen FeltType stays as the caller left it.
        If ListBox1.SelectedIndex >= 0 Then
            ImportMsSql.FeltType = CStr(ListBox1.SelectedItem)
            ImportMySql.FeltType = CStr(ListBox1.SelectedItem)
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SelectType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OK_Button.Text = SmartNewsletter.myManager.GetString("ButtonOK")
        Cancel_Button.Text = SmartNewsletter.myManager.GetString("ButtonCancel")
        Me.Text = SmartNewsletter.myManager.GetString("SqlFields")

        ListBox1.Items.Clear()
        If Items IsNot Nothing Then
            For Each item As String In Items
                If Len(item) > 0 Then
                    ListBox1.Items.Add(item)
                End If
            Next
        End If
    End Sub
End Class
