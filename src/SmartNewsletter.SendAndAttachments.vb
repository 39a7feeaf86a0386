' Handles the newsletter form's send, attachment and body-editing events, all working on the
' shared MyProfile object that NewsletterSender later reads. Attachments are added to
' MyProfile.Vedlegg, and BuildListBox redraws ListBox1 from that collection after each change. The
' body is kept in step between TextBox1, the HTML editor control and MyProfile.Body, and CheckBox5
' chooses which of these is the source. Both real and test sending first pass CheckSending. They
' then hand a Profile to NewsletterSender.MyMailSettings, call NewsletterSender.Main and show the
' shared SendingScreen dialog modally.
Imports System.IO
Imports System.IO.Directory
Imports System.IO.File
Imports System.Text

Partial Public Class SmartNewsletter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Language code picked in the language dialog; LanguageToolStripMenuItem_Click passes it to
    ''' StartupHelper.WriteLanguage after SetLanguage has run.
    ''' </summary>
    Public Shared SelectedLanguageUse As String
    ''' <summary>
    ''' Shared so the sending code can reach the dialog; it is replaced with a new instance before
    ''' each real or test send.
    ''' </summary>
    Public Shared SendingScreen As Sending
    '##LANGUAGE VARIABLES
    Public Shared myManager As System.Resources.ResourceManager
    '##Profil
    Public Shared MyProfile As Profile
    '##Workingdirectory for file browsing
    Public workingDirectoy As String
    '##Current and test proof email address

    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Private WithEvents htmlEditorControl As Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl

    ''' <summary>
    ''' Only an OK result from SelectLanguage applies and stores the language; on Cancel nothing
    ''' changes.
    ''' </summary>
    Private Sub LanguageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanguageToolStripMenuItem.Click
        Dim r As DialogResult
        Dim sl As New SelectLanguage
        r = sl.ShowDialog()
        If r = Windows.Forms.DialogResult.OK Then
            SetLanguage()
            ' LoadText has emptied the priority list; only the priority is shown again, as
            ' DisplayProfile would also put the profile's older body back into the editor.
            ComboBox1.SelectedIndex = MyProfile.Priority
            Call StartupHelper.WriteLanguage(SelectedLanguageUse)
        End If
    End Sub

    Private Sub StatusStrip1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusStrip1.SizeChanged
        ' Keeps 140 pixels of the strip for other items, so a strip 600 wide gives the label 460.
        ToolStripStatusLabel2.Width = StatusStrip1.Width - 140
    End Sub

    ''' <summary>
    ''' Adds one attachment: the full path and the bare file name are taken from the chosen file and
    ''' stored as a Vedlegg in the profile.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        '=ADD ATTACHMENT=
        Dim FilePath1 As String = String.Empty
        Dim FilePath2 As String = String.Empty
        Dim dialog As New OpenFileDialog()
        dialog.Title = myManager.GetString("LoadSelect")
        dialog.Filter = "All files (*.*)|*.*"
        dialog.FilterIndex = 1
        dialog.RestoreDirectory = True
        dialog.CheckFileExists = True

        ' Reopens the dialog in the folder used last by either this dialog or the body-loading
        ' dialog, as both share workingDirectoy.
        If (Not workingDirectoy Is Nothing) Then
            dialog.InitialDirectory = workingDirectoy
        End If

        If dialog.ShowDialog() = DialogResult.OK Then
            FilePath1 = System.IO.Path.GetFileName(dialog.FileName)
            FilePath2 = System.IO.Path.GetFullPath(dialog.FileName)
            '='Store this working directory
            workingDirectoy = System.IO.Path.GetDirectoryName(dialog.FileName)
            If FilePath1 <> "" Then
                ' Vedlegg takes the full path first and the file name second.
                Dim v = New Vedlegg(FilePath2, FilePath1)
                MyProfile.Vedlegg.Add(v)
                BuildListBox()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch so that list positions always match indexes in
    ''' MyProfile.Vedlegg, which Button11_Click relies on for removal.
    ''' </summary>
    Public Sub BuildListBox()
        ListBox1.Items.Clear()
        Dim c As Integer = 0
        For Each v As Vedlegg In MyProfile.Vedlegg
            ' Numbering starts at 1, so the first attachment shows as "1. " followed by its
            ' FilePath.
            c += 1
            ListBox1.Items.Add(c & ". " & v.FilePath)
        Next
    End Sub

    ''' <summary>
    ''' Removes the attachment at the selected list position; if nothing is selected or the removal
    ''' throws, the exception is swallowed and the list is still redrawn.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Try
            MyProfile.Vedlegg.RemoveAt(ListBox1.SelectedIndex)
        Catch ex As Exception
            'Do nothing
        End Try
        BuildListBox()
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        'DO SENDING
        '1.Confirm
        If CheckSending() Then
            Dim Answer = MsgBox(myManager.GetString("SendConfirm1"), MsgBoxStyle.OkCancel, myManager.GetString("SendConfirm2"))
            If Answer = MsgBoxResult.Ok Then
                '=START SENDING=
                SendingScreen = New Sending()
                NewsletterSender.MyMailSettings = Nothing
                ' The live profile itself is handed to the sender, not a copy, so the real send
                ' uses every field and receiver as currently edited.
                NewsletterSender.MyMailSettings = MyProfile
                NewsletterSender.Main()
                Dim res2 As DialogResult = SendingScreen.ShowDialog()
            End If
        End If
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        'Test send
        If CheckSending() Then
            ' Test send: asks for one address and sends the current newsletter to that address
            ' only.
            Dim AddressDialog = New EnterEmail
            Dim res As DialogResult = AddressDialog.ShowDialog()
            ' Continues only on OK and a non-empty getEmailAddress; otherwise nothing is sent.
            If (res = DialogResult.OK And Len(getEmailAddress) > 0) Then
                SendingScreen = New Sending()
                Dim p = New Person("", "", getEmailAddress)

                ' Builds a separate Profile from MyProfile's settings with a single receiver, so
                ' the real receiver list is not used. BulkSending is forced off and
                ' DisableHTMLEditor is forced false for the test.
                Dim s = New Profile()

                With s
                    .AttachImages = MyProfile.AttachImages
                    .Body = MyProfile.Body
                    .BulkSending = False
                    .DisableHTMLEditor = False
                    .ExtendedLogfile = MyProfile.ExtendedLogfile
                    .FromEmail = MyProfile.FromEmail
                    .FromName = MyProfile.FromName
                    .IsHTML = MyProfile.IsHTML
                    .LowLatencyNetwork = MyProfile.LowLatencyNetwork
                    .Priority = MyProfile.Priority
                    .ProfileName = MyProfile.ProfileName
                    .SMTP = MyProfile.SMTP
                    .Subject = MyProfile.Subject
                    .Vedlegg = MyProfile.Vedlegg
                    .Recivers.Add(p)
                End With

                NewsletterSender.MyMailSettings = Nothing
                NewsletterSender.MyMailSettings = s

                NewsletterSender.Main()

                Dim res2 As DialogResult = SendingScreen.ShowDialog()

                s = Nothing
            End If
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        ' Every keystroke writes straight into the profile, so CheckSending always sees the
        ' current subject.
        MyProfile.Subject = TextBox2.Text
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order, and the first failure shows its localized message and returns
    ''' False without running later checks. For example, a missing subject reports StartError1 even
    ''' when the body is also empty.
    ''' </summary>
    Public Function CheckSending() As Boolean
        'Check if everything is OK
        'Subject
        If Len(MyProfile.Subject) = 0 Then
            MsgBox(myManager.GetString("StartError1"))
            Return False
        End If
        'Body
        If Len(MyProfile.Body) = 0 Then
            MsgBox(myManager.GetString("StartError2"))
            Return False
        End If
        'Receiving address
        If (MyProfile.Recivers.Count = 0) Then
            MsgBox(myManager.GetString("StartError3"))
            Return False
        End If
        'Server address
        If Len(MyProfile.SMTP.ServerAddress) = 0 Then
            MsgBox(myManager.GetString("StartError4"))
            Return False
        End If
        ' Int truncates the port value, so 0 fails this check and 25 passes.
        If Int(MyProfile.SMTP.ServerPort) < 1 Then
            MsgBox(myManager.GetString("StartError5"))
            Return False
        End If
        'Authentication
        If MyProfile.SMTP.UseAuth Then
            If Len(MyProfile.SMTP.Username) = 0 Then
                MsgBox(myManager.GetString("StartError6"))
                Return False
            End If
            If Len(MyProfile.SMTP.Password) = 0 Then
                MsgBox(myManager.GetString("StartError7"))
                Return False
            End If
        End If
        'FromName
        If Len(MyProfile.FromName) = 0 Then
            MsgBox(myManager.GetString("StartError8"))
            Return False
        End If
        'FROM EMAIL
        If Len(MyProfile.FromEmail) = 0 Then
            MsgBox(myManager.GetString("StartError9"))
            Return False
        End If
        ' A non-empty sender address must also pass Validation.CheckEmail.
        If Validation.CheckEmail(MyProfile.FromEmail) = False Then
            MsgBox(myManager.GetString("StartError10"))
            Return False
        End If
        Return True
    End Function

    Private Sub htmlEditorControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles htmlEditorControl.Load

    End Sub

    ''' <summary>
    ''' In text mode the typed text becomes the body directly. In HTML mode it is pushed into the
    ''' editor instead, and MyProfile.Body is not written here. Any exception is ignored.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        'Update profile body webEditor body
        '#############
        ' TextBox1
        '#############
        Try
            If MyProfile.DisableHTMLEditor Then
                MyProfile.Body = TextBox1.Text
            Else
                htmlEditorControl.InnerHtml = TextBox1.Text
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' On entering the tab, the text box is refilled from the body or from the editor's HTML.
    ''' Setting TextBox1.Text raises TextBox1_TextChanged, which writes the same HTML back into the
    ''' editor.
    ''' </summary>
    Private Sub TabPage1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage1.Enter
        'Set profile body in webEditor
        '##################
        ' TabPage1
        '##################
        Try

            If MyProfile.DisableHTMLEditor Then
                TextBox1.Text = MyProfile.Body
            Else
                TextBox1.Text = htmlEditorControl.InnerHtml
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SplitContainer1_Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Paint

    End Sub

    ''' <summary>
    ''' Maps list positions to priorities: 0 is Low, 1 is Normal and 2 is High. Any other index,
    ''' including -1 when the list is emptied, falls back to Normal.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Select Case ComboBox1.SelectedIndex
            Case 0
                MyProfile.Priority = Profile.EmailPriority.Low
            Case 1
                MyProfile.Priority = Profile.EmailPriority.Normal
            Case 2
                MyProfile.Priority = Profile.EmailPriority.High
            Case Else
                MyProfile.Priority = Profile.EmailPriority.Normal
        End Select
    End Sub

    ''' <summary>
    ''' Clears all attachments; any exception from Clear is ignored and the list is redrawn either
    ''' way.
    ''' </summary>
    Private Sub Button13_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Try
            MyProfile.Vedlegg.Clear()
        Catch ex As Exception
            'Do nothing
        End Try
        BuildListBox()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        'AboutInlineAttachments
        Dim abw = New AboutInlineAttachments
        Dim ress As DialogResult = abw.ShowDialog()
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        ' Checked means plain-text mode: the HTML tab is removed and the editor's HTML becomes the
        ' body shown in TextBox1. Unchecked puts the HTML tab first again and loads the body into
        ' the editor.
        MyProfile.DisableHTMLEditor = CheckBox5.Checked
        If CheckBox5.Checked Then
            '=Go to textview
            Try
                TabControl1.TabPages.Remove(TabPage3)
            Catch ex As Exception

            End Try
            MyProfile.Body = htmlEditorControl.InnerHtml
            TextBox1.Text = MyProfile.Body
        Else
            '=Show html editor
            Try
                ' The tab is removed before being inserted so it cannot appear twice if it is
                ' already present.
                TabControl1.TabPages.Remove(TabPage3)
            Catch ex As Exception

            End Try
            TabControl1.TabPages.Insert(0, TabPage3)
            htmlEditorControl.InnerHtml = MyProfile.Body
        End If
        ' Mono shows no page for a tab removed or inserted above; selecting another tab and back
        ' shows the selected one.
        Dim shown As Integer = TabControl1.SelectedIndex
        ' With three tabs and tab 2 shown, this selects tab 0 and then tab 2 again.
        TabControl1.SelectedIndex = (shown + 1) Mod TabControl1.TabCount
        TabControl1.SelectedIndex = shown
    End Sub

    Private Sub ToolStripButton33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton33.Click
        ' Empties the body in all three places so that none of them can copy old text back into
        ' the others.
        TextBox1.Text = ""
        MyProfile.Body = ""
        htmlEditorControl.InnerHtml = ""

    End Sub

    ''' <summary>
    ''' Loads a whole file as the body. The file shares the last-used folder with the attachment
    ''' dialog and shows text files first in the filter.
    ''' </summary>
    Private Sub ToolStripButton34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton34.Click
        '=LOAD BODY FROM FILE=
        Dim FilePath1 As String = String.Empty
        Dim FilePath2 As String = String.Empty
        Dim dialog As New OpenFileDialog()
        dialog.Title = myManager.GetString("LoadSelect")
        dialog.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
        dialog.FilterIndex = 1
        dialog.RestoreDirectory = True
        dialog.CheckFileExists = True

        If (Not workingDirectoy Is Nothing) Then
            dialog.InitialDirectory = workingDirectoy
        End If

        If dialog.ShowDialog() = DialogResult.OK Then
            FilePath1 = System.IO.Path.GetFileName(dialog.FileName)
            FilePath2 = System.IO.Path.GetFullPath(dialog.FileName)
            '='Store this working directory
            workingDirectoy = System.IO.Path.GetDirectoryName(dialog.FileName)
            If FilePath1 <> "" Then
                Try
                    ' The whole file is read with the reader's default encoding detection and
                    ' written to the text box, the profile and the editor. Any read error is
                    ' swallowed and leaves the body unchanged.
                    Dim sr As New StreamReader(FilePath2)
                    Dim s As String = sr.ReadToEnd()
                    sr.Close()


                    TextBox1.Text = s
                    MyProfile.Body = s
                    htmlEditorControl.InnerHtml = s
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    Private Sub WebsupportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WebsupportToolStripMenuItem.Click
        Try
            ' Opens the address with the system's default handler; a failure to start it is
            ' ignored.
            System.Diagnostics.Process.Start("http://www.product-site.example/")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub HjemmesideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HjemmesideToolStripMenuItem.Click
        Try
            System.Diagnostics.Process.Start("http://www.product-site.example/")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        ' Stored directly on the profile and copied into the test profile when a test send is
        ' made.
        MyProfile.LowLatencyNetwork = CheckBox6.Checked
    End Sub

    Private Sub BuyFullversionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuyFullversionToolStripMenuItem.Click
        Try
            System.Diagnostics.Process.Start("http://www.product-site.example/")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' Shows an information dialog modally; its result is not used.
        Dim abw = New HighLatency
        Dim ress As DialogResult = abw.ShowDialog()
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button14_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Throw New Exception("fetta")
    End Sub
End Class
