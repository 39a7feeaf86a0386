' Runs the main newsletter window: it fills the captions from keyed strings, passes editor toolbar
' clicks to htmlEditorControl, and keeps the shared MyProfile object in step with the form's
' fields. Data moves both ways: DisplayProfile copies MyProfile into the controls, and the
' TextChanged and CheckedChanged handlers copy each edit back as it happens, so no separate apply
' step exists. Opening, saving and importing share one order of calls: set the shared path or
' settings, create a new Loading dialog in LoadingScreen, start the matching worker's Main, then
' show LoadingScreen modally. The recipient grid is bound straight to MyProfile.Recivers, so grid
' row indexes are used as list indexes, and each change to the list is followed by unbinding and
' rebinding the grid.
Partial Public Class SmartNewsletter
    Inherits System.Windows.Forms.Form

#Region "Language"
    ''' <summary>
    ''' Sets the caption of each listed control from the string looked up by its key; running it
    ''' again replaces every caption with whatever the lookup returns at that time.
    ''' </summary>
    Private Sub LoadText()

        ' The combo is cleared first so a rerun does not append a second set of priorities;
        ' DisplayProfile and BlankProfile later select entries by these same three strings, so a
        ' selection only matches when the lookup returns identical text both times.
        ComboBox1.Items.Clear()
        ComboBox1.Items.Add(myManager.GetString("Priority1"))
        ComboBox1.Items.Add(myManager.GetString("Priority2"))
        ComboBox1.Items.Add(myManager.GetString("Priority3"))

        ToolStripButton29.Text = myManager.GetString("EditorNew")
        ToolStripButton5.Text = myManager.GetString("EditorOpen")
        ToolStripButton4.Text = myManager.GetString("EditorSave")
        ToolStripButton18.Text = myManager.GetString("EditorSearch")
        ToolStripButton10.Text = myManager.GetString("EditorHtml")
        ToolStripButton1.Text = myManager.GetString("EditorBold")
        ToolStripButton3.Text = myManager.GetString("EditorUnderline")
        ToolStripButton2.Text = myManager.GetString("EditorItalic")
        ToolStripButton19.Text = myManager.GetString("EditorUndo")
        ToolStripButton20.Text = myManager.GetString("EditorRedo")
        ToolStripButton8.Text = myManager.GetString("EditorCut")
        ToolStripButton7.Text = myManager.GetString("EditorCopy")
        ToolStripButton9.Text = myManager.GetString("EditorPaste")
        ToolStripButton11.Text = myManager.GetString("EditorLeft")
        ToolStripButton12.Text = myManager.GetString("EditorCenter")
        ToolStripButton13.Text = myManager.GetString("EditorRight")
        ToolStripButton14.Text = myManager.GetString("EditorList1")
        ToolStripButton15.Text = myManager.GetString("EditorList2")
        ToolStripButton16.Text = myManager.GetString("EditorMove1")
        ToolStripButton17.Text = myManager.GetString("EditorMove2")
        ToolStripButton6.Text = myManager.GetString("EditorRemove")
        ToolStripButton28.Text = myManager.GetString("EditorLink1")
        ToolStripButton30.Text = myManager.GetString("EditorLink2")
        ToolStripButton25.Text = myManager.GetString("EditorLine")
        ToolStripButton26.Text = myManager.GetString("EditorImage")
        ToolStripButton27.Text = myManager.GetString("EditorTable")
        ToolStripButton23.Text = myManager.GetString("EditorSub")
        ToolStripButton24.Text = myManager.GetString("EditorSup")
        ToolStripButton22.Text = myManager.GetString("EditorFont")
        ToolStripButton21.Text = myManager.GetString("EditorFontColor")
        ToolStripButton31.Text = myManager.GetString("EditorBColor")
        ' Both link labels share one key, so they show the same text.
        LinkLabel1.Text = myManager.GetString("InlineNotis")
        LinkLabel2.Text = myManager.GetString("InlineNotis")
        ' These two buttons reuse the New and Open editor keys.
        ToolStripButton33.Text = myManager.GetString("EditorNew")
        ToolStripButton34.Text = myManager.GetString("EditorOpen")

        FilToolStripMenuItem.Text = myManager.GetString("Menu1")
        NewProfileToolStripMenuItem.Text = myManager.GetString("Menu1_1")
        OpenProfileToolStripMenuItem.Text = myManager.GetString("Menu1_2")
        SaveProfileToolStripMenuItem.Text = myManager.GetString("Menu1_3")
        AvsluttToolStripMenuItem.Text = myManager.GetString("Menu1_4")
        SettingsToolStripMenuItem.Text = myManager.GetString("Menu2")
        LanguageToolStripMenuItem.Text = myManager.GetString("Menu2_1")
        AboutToolStripMenuItem.Text = myManager.GetString("Menu3")
        WebsupportToolStripMenuItem.Text = myManager.GetString("Menu3_1")
        HjemmesideToolStripMenuItem.Text = myManager.GetString("Menu3_2")
        OmToolStripMenuItem.Text = myManager.GetString("Menu3_3")

        ' The list view must already hold at least four items; indexing a missing item throws here
        ' and stops the remaining captions from being set.
        ListView1.Items(0).Text = myManager.GetString("Tab1")
        ListView1.Items(1).Text = myManager.GetString("Tab2")
        ListView1.Items(2).Text = myManager.GetString("Tab3")
        ListView1.Items(3).Text = myManager.GetString("Tab4")

        ' One key captions two group boxes and a button alike.
        GroupBox8.Text = myManager.GetString("Tab4")
        GroupBox13.Text = myManager.GetString("Tab4")
        Button12.Text = myManager.GetString("Tab4")

        Button9.Text = myManager.GetString("SendTest2")
        GroupBox12.Text = myManager.GetString("SendTest")

        GroupBox7.Text = myManager.GetString("Settings")
        GroupBox2.Text = myManager.GetString("SettingsNewsLetter")
        GroupBox9.Text = myManager.GetString("SettingsSmtp")
        GroupBox3.Text = myManager.GetString("SettingsProfile")
        GroupBox10.Text = myManager.GetString("SettingsSending")

        Label1.Text = myManager.GetString("SettingsFromName")
        Label3.Text = myManager.GetString("SettingsFromEmail")
        Label4.Text = myManager.GetString("SettingsProfileName")
        Label10.Text = myManager.GetString("SettingsFilename")

        Label5.Text = myManager.GetString("ServerAddress")
        Label7.Text = myManager.GetString("ServerPort")
        Label6.Text = myManager.GetString("ServerAuth")
        Label9.Text = myManager.GetString("ServerUsername")
        Label8.Text = myManager.GetString("ServerPassword")

        CheckBox2.Text = myManager.GetString("ServerAuthYes")
        Button7.Text = myManager.GetString("ServerTest")

        RadioButton2.Text = myManager.GetString("SettingsAsHtml")
        RadioButton1.Text = myManager.GetString("SettingsAsText")
        CheckBox1.Text = myManager.GetString("SettingsBulk")
        CheckBox3.Text = myManager.GetString("SettingsImages")
        CheckBox4.Text = myManager.GetString("SettingsExtended")
        Label12.Text = myManager.GetString("Label12")
        Label13.Text = myManager.GetString("Label13")
        CheckBox6.Text = myManager.GetString("Latency")

        GroupBox4.Text = myManager.GetString("ListTitle")
        GroupBox6.Text = myManager.GetString("ListImport")
        GroupBox5.Text = myManager.GetString("ListTitle2")

        Button4.Text = myManager.GetString("ListImport1")
        Button5.Text = myManager.GetString("ListImport2")
        Button6.Text = myManager.GetString("ListImport3")
        Button1.Text = myManager.GetString("ListAdd")
        Button3.Text = myManager.GetString("ListRefresh")
        Button2.Text = myManager.GetString("ListRemove")
        Button8.Text = myManager.GetString("ListRemoveAll")

        GroupBox11.Text = myManager.GetString("TabAttachments")

        CheckBox5.Text = myManager.GetString("DisableHTML")
        Button10.Text = myManager.GetString("AttachAdd")
        Button11.Text = myManager.GetString("AttachRemove")
        Button13.Text = myManager.GetString("AttachRemoveAll")

        ' The Tab1 key captions both the first list view item and this group box.
        GroupBox1.Text = myManager.GetString("Tab1")
        TabPage1.Text = myManager.GetString("Tab1_Text")
        TabPage2.Text = myManager.GetString("TabAttachments")
        TabPage3.Text = myManager.GetString("Tab1_Html")
        Label2.Text = myManager.GetString("Tab1_Subject")

    End Sub
#End Region

#Region "MenuBar"


    ''' <summary>
    ''' Show returns at once, unlike ShowDialog, so the main window stays usable while About is
    ''' open.
    ''' </summary>
    Private Sub OmToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OmToolStripMenuItem.Click

        About.Show()

    End Sub
#End Region

#Region "Toolbar"
    ''' <summary>
    ''' Every toolbar handler in this region ends by focusing the editor, so typing goes on in the
    ''' document after a toolbar click; most of them make one call on htmlEditorControl first.
    ''' Setting InnerHtml to an empty string clears the document.
    ''' </summary>
    Private Sub ToolStripButton29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton29.Click
        htmlEditorControl.InnerHtml = ""
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        htmlEditorControl.OpenFilePrompt()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        htmlEditorControl.SaveFilePrompt()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton18.Click
        htmlEditorControl.FindReplacePrompt()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        htmlEditorControl.HtmlContentsEdit()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        htmlEditorControl.FormatBold()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        htmlEditorControl.FormatUnderline()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        htmlEditorControl.FormatItalic()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton19.Click
        htmlEditorControl.EditUndo()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton20.Click
        htmlEditorControl.EditRedo()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        htmlEditorControl.TextCut()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        htmlEditorControl.TextCopy()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        htmlEditorControl.TextPaste()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        htmlEditorControl.JustifyLeft()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        htmlEditorControl.JustifyCenter()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        htmlEditorControl.JustifyRight()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton15.Click
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton16.Click
        htmlEditorControl.FormatTabRight()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
        htmlEditorControl.FormatTabLeft()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        htmlEditorControl.FormatRemove()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton25.Click
        htmlEditorControl.InsertLine()
        htmlEditorControl.Focus()
    End Sub

    ''' <summary>
    ''' FilterIndex 1 preselects the BMP, JPG and GIF filter, with all files as the second choice.
    ''' RestoreDirectory puts the process's current directory back once the dialog closes, so the
    ''' last folder is remembered only through workingDirectoy.
    ''' </summary>
    Private Sub ToolStripButton26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton26.Click
        Dim Name As String = String.Empty
        Dim Path As String = String.Empty

        Dim OpenFileDialog1 As New OpenFileDialog

        'Set OpenFileDialog Settings
        OpenFileDialog1.Title = "Select Image"
        OpenFileDialog1.Filter = "Image Files(*.BMP;*.JPG;*.GIF)|*.BMP;*.JPG;*.GIF|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.CheckFileExists = True

        ' workingDirectoy is shared with the profile open and save dialogs, so whichever dialog
        ' last succeeded decides where the next one starts; while it is Nothing the dialog uses
        ' its own default folder.
        If Not workingDirectoy Is Nothing Then
            OpenFileDialog1.InitialDirectory = workingDirectoy
        End If

        'Check if o.k. button is pressed...
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Name only serves the empty check below; the absolute Path is what the editor
            ' receives.
            Name = System.IO.Path.GetFileName(OpenFileDialog1.FileName)
            Path = System.IO.Path.GetFullPath(OpenFileDialog1.FileName)

            'Save working dir
            workingDirectoy = System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName)


            'Check if we have a filename...
            If Name <> "" Then
                ' InsertImage is given the absolute local path of the chosen file.
                htmlEditorControl.InsertImage(Path)
            End If
        End If
        ' Focus returns to the editor whether the dialog was confirmed or cancelled.
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton27.Click
        htmlEditorControl.TableInsertPrompt()
        htmlEditorControl.Focus()
    End Sub

    ''' <summary>
    ''' A link prompt only opens when something is selected; with an empty selection the click just
    ''' refocuses the editor.
    ''' </summary>
    Private Sub ToolStripButton28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton28.Click
        If htmlEditorControl.SelectedHtml.Length > 0 Then
            htmlEditorControl.InsertLinkPrompt()
        End If
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton30.Click
        htmlEditorControl.RemoveLink()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton23.Click
        htmlEditorControl.FormatSubscript()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton24.Click
        htmlEditorControl.FormatSuperscript()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton22.Click
        htmlEditorControl.FormatFontAttributesPrompt()
        htmlEditorControl.Focus()
    End Sub

    Private Sub ToolStripButton21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton21.Click
        htmlEditorControl.FormatFontColorPrompt()
        htmlEditorControl.Focus()
    End Sub

    ''' <summary>
    ''' The body background uses a standard ColorDialog; on Cancel the current background stays.
    ''' </summary>
    Private Sub ToolStripButton31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton31.Click
        Dim ColorDialog1 As New ColorDialog()
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim SelectedColor As Color = ColorDialog1.Color
            htmlEditorControl.BodyBackColor = SelectedColor
        End If
        htmlEditorControl.Focus()
    End Sub

#End Region


#Region "OpenProfile"
    ''' <summary>
    ''' The filter joins a keyed label with a fixed pattern: if LoadFileType returned "Profiles",
    ''' the filter would read "Profiles(*.pro)|*.pro|All files (*.*)|*.*", and FilterIndex 1 selects
    ''' its first half. CheckFileExists makes the dialog refuse a name that does not exist.
    ''' </summary>
    Private Sub OpenProfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenProfileToolStripMenuItem.Click
        Dim Name As String = String.Empty
        Dim Path As String = String.Empty

        Dim OpenFileDialog1 As New OpenFileDialog

        'Set OpenFileDialog Settings
        OpenFileDialog1.Title = myManager.GetString("LoadSelect")
        OpenFileDialog1.Filter = myManager.GetString("LoadFileType") & "(*.pro)|*.pro|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.CheckFileExists = True

        If Not workingDirectoy Is Nothing Then
            OpenFileDialog1.InitialDirectory = workingDirectoy
        End If

        'Check if o.k. button is pressed...
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Name = System.IO.Path.GetFileName(OpenFileDialog1.FileName)
            Path = System.IO.Path.GetFullPath(OpenFileDialog1.FileName)

            'Save working dir
            workingDirectoy = System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName)


            'Check if we have a filename...
            If Name <> "" Then

                ' FilePAth is set before the worker starts, so the chosen path is in place when
                ' HelperModule.Main runs.
                FilePAth = Path

                'Let's create a new Loading form
                LoadingScreen = New Loading
                LoadingScreen.Text = myManager.GetString("LoadStart")
                LoadingScreen.OK_Button.Text = myManager.GetString("ButtonOK")
                LoadingScreen.Cancel_Button.Text = myManager.GetString("ButtonCancel")
                LoadingScreen.TextBox1.Text = Now() & " - " & myManager.GetString("LoadStartMsg") & vbCrLf


                'Start the load
                HelperModule.Main()

                'Now start the form so we can stream our log...
                Dim Result As DialogResult = LoadingScreen.ShowDialog()

            End If
        End If
    End Sub


    ''' <summary>
    ''' Copies MyProfile into the form's controls. Where a value differs from what a control shows,
    ''' that control's change handler runs and writes the same value back into MyProfile, so the
    ''' round trip leaves those fields as they were. The priority entries come from LoadText, so it
    ''' must have run before this for the combo selection to match.
    ''' </summary>
    Public Sub DisplayProfile()

        Dim CurrentProfile As Profile = MyProfile

        ' A profile named "Spring" gives the title "SmartNewsletter - Spring".
        Me.Text = "SmartNewsletter - " & CurrentProfile.ProfileName

        'Set subject and filename...
        TextBox2.Text = CurrentProfile.Subject
        TextBox5.Text = CurrentProfile.ProfileName

        'Set body
        TextBox1.Text = CurrentProfile.Body
        ' The body goes into both the plain text box and the HTML editor, so either view shows it;
        ' saving later reads from one of the two depending on DisableHTMLEditor.
        htmlEditorControl.InnerHtml = CurrentProfile.Body

        'Set Priority
        Select Case CurrentProfile.Priority
            Case Profile.EmailPriority.Low
                ComboBox1.SelectedItem = myManager.GetString("Priority1")
            Case Profile.EmailPriority.Normal
                ComboBox1.SelectedItem = myManager.GetString("Priority2")
            Case Profile.EmailPriority.High
                ComboBox1.SelectedItem = myManager.GetString("Priority3")
        End Select

        'Smtp server settings
        TextBox6.Text = CurrentProfile.SMTP.ServerAddress
        ' The port is shown as text and TextBox9's handler parses it back into the same number.
        TextBox9.Text = CurrentProfile.SMTP.ServerPort.ToString
        TextBox8.Text = CurrentProfile.SMTP.Username
        TextBox7.Text = CurrentProfile.SMTP.Password

        'Sender settings
        TextBox3.Text = CurrentProfile.FromName
        TextBox4.Text = CurrentProfile.FromEmail

        'New Settings
        CheckBox2.Checked = CurrentProfile.SMTP.UseAuth
        CheckBox1.Checked = CurrentProfile.BulkSending
        CheckBox3.Checked = CurrentProfile.AttachImages
        CheckBox4.Checked = CurrentProfile.ExtendedLogfile
        CheckBox5.Checked = CurrentProfile.DisableHTMLEditor
        CheckBox6.Checked = CurrentProfile.LowLatencyNetwork


        'Set Html option...
        If CurrentProfile.IsHTML = True Then
            RadioButton2.Checked = True
            RadioButton1.Checked = False
        Else
            RadioButton2.Checked = False
            RadioButton1.Checked = True
        End If

        'Load the listbox
        BuildListBox()


        'Release resources
        CurrentProfile = Nothing
    End Sub

#End Region

#Region "NewProfile"
    ''' <summary>
    ''' The current profile is replaced at once, with no save prompt.
    ''' </summary>
    Private Sub NewProfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewProfileToolStripMenuItem.Click
        BlankProfile()
    End Sub
#End Region

#Region "Timer1"

    ''' <summary>
    ''' Each tick writes the current date and long time, for example a short date followed by " -
    ''' 14:05:09".
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ToolStripStatusLabel1.Text = DateTime.Now.ToShortDateString() & " - " & DateTime.Now.ToLongTimeString

    End Sub
#End Region

#Region "Save"

    ''' <summary>
    ''' The body is taken from the active editor: the text box when DisableHTMLEditor is True,
    ''' otherwise the HTML editor. This happens before the save dialog opens, so even a cancelled
    ''' save leaves MyProfile.Body updated.
    ''' </summary>
    Private Sub SaveProfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveProfileToolStripMenuItem.Click
        If MyProfile.DisableHTMLEditor = True Then
            MyProfile.Body = TextBox1.Text
        Else
            MyProfile.Body = htmlEditorControl.InnerHtml
        End If

        Dim Name As String = String.Empty
        Dim Path As String = String.Empty

        Dim SaveFileDialog1 As New SaveFileDialog

        'Set SaveFileDialog Settings
        SaveFileDialog1.Title = myManager.GetString("LoadSelect")
        SaveFileDialog1.Filter = myManager.GetString("LoadFileType") & "(*.pro)|*.pro|All files (*.*)|*.*"
        SaveFileDialog1.FilterIndex = 1
        SaveFileDialog1.RestoreDirectory = True

        If Not workingDirectoy Is Nothing Then
            SaveFileDialog1.InitialDirectory = workingDirectoy
        End If

        'Check if o.k. button is pressed...
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Name = System.IO.Path.GetFileName(SaveFileDialog1.FileName)
            Path = System.IO.Path.GetFullPath(SaveFileDialog1.FileName)

            'Save working dir
            workingDirectoy = System.IO.Path.GetDirectoryName(SaveFileDialog1.FileName)


            'Check if we have a filename...
            If Name <> "" Then


                ' Same order as opening: FilePAth first, then a new LoadingScreen, then
                ' SaveFile.Main, then the modal dialog.
                FilePAth = Path

                'Let's create a new Loading form
                LoadingScreen = New Loading
                LoadingScreen.Text = myManager.GetString("SaveSaving")
                LoadingScreen.OK_Button.Text = myManager.GetString("ButtonOK")
                LoadingScreen.Cancel_Button.Text = myManager.GetString("ButtonCancel")
                ' The window title and the first log line both use the SaveSaving text.
                LoadingScreen.TextBox1.Text = Now() & " - " & myManager.GetString("SaveSaving") & vbCrLf


                'Start the save
                SaveFile.Main()

                'Now start the form so we can stream our log...
                Dim Result As DialogResult = LoadingScreen.ShowDialog()


            End If
        End If
    End Sub

#End Region

#Region "BlankProfile"
    ''' <summary>
    ''' Replaces MyProfile with a new Profile and resets the form; fields not reset here are filled
    ''' by DisplayProfile from the new profile's own values. GC.Collect asks for an immediate
    ''' collection once the old profile no longer has a reference from MyProfile.
    ''' </summary>
    Public Sub BlankProfile()
        MyProfile = Nothing
        MyProfile = New Profile
        GC.Collect()

        ' Normal priority is selected first; DisplayProfile selects again if the new profile's
        ' priority matches one of its three cases.
        ComboBox1.SelectedItem = myManager.GetString("Priority2")
        htmlEditorControl.InnerHtml = ""
        TextBox1.Text = ""
        ' The default name is stored before DisplayProfile so the title bar and name box show it.
        MyProfile.ProfileName = myManager.GetString("DefaultProfile")
        ' When the grid was bound, unbinding raises DataSourceChanged, which refreshes the count
        ' label.
        DataGridView1.DataSource = Nothing

        ' BuildListBox runs here and once more inside DisplayProfile.
        BuildListBox()
        DisplayProfile()
    End Sub
#End Region

#Region "Reciviers"
    ''' <summary>
    ''' The row being edited is checked through its first cell as an email; only then are its three
    ''' cells copied into the Recivers entry with the same index. This relies on the grid's first
    ''' three columns being email, first name and last name in that order. Any exception, such as an
    ''' index past the end of Recivers, ends the handler without a message.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit

        Try

            Dim CurrentCell As DataGridViewRow
            Dim CurrentPerson As Person
            CurrentPerson = MyProfile.Recivers.Item(e.RowIndex)
            CurrentCell = DataGridView1.Rows.Item(e.RowIndex)

            If CheckEmail(CurrentCell.Cells(0).Value) = True Then
                With CurrentPerson
                    .Email = CurrentCell.Cells(0).Value
                    .Firstname = CurrentCell.Cells(1).Value
                    .Lastname = CurrentCell.Cells(2).Value
                End With
                ' Writing the item back into the list makes the change reach Recivers whether
                ' Person is a class or a structure.
                MyProfile.Recivers.Item(e.RowIndex) = CurrentPerson

                'Refresh Datagrid
                DataGridView1.DataSource = Nothing
                DataGridView1.DataSource = MyProfile.Recivers
            Else
                ' write a incorrect email notice...
                MsgBox(myManager.GetString("EmailValid"))
                Exit Sub
            End If

        Catch ex As Exception

        End Try
    End Sub


    Private Sub DataGridView1_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DataSourceChanged
        ' Each unbind and rebind passes through here twice, so after a refresh the label holds the
        ' rebound grid's row count.
        Label11.Text = DataGridView1.Rows.Count.ToString
        ' Recivers sends no change notice, so the old binding's position can lie past the changed
        ' list's end; unbinding gives the grid a fresh context for the next binding.
        If DataGridView1.DataSource Is Nothing Then DataGridView1.BindingContext = New BindingContext
        ' Mono binds a list that is no IBindingList read-only; the cells stay editable here.
        For Each c As DataGridViewColumn In DataGridView1.Columns
            c.ReadOnly = False
        Next
    End Sub

    ''' <summary>
    ''' Delete only acts when whole rows are selected; cells selected without their row leave
    ''' SelectedRows empty and nothing is removed. Any exception ends the handler silently.
    ''' </summary>
    Private Sub DataGridView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyUp

        Try
            If e.KeyCode = Keys.Delete Then

                If DataGridView1.SelectedRows.Count > 0 Then

                    Dim RowAnt As Integer

                    ' Grid row N maps to MyProfile.Recivers(N) because the grid is bound directly
                    ' to that list. The grid is not rebound until the loop ends, so the rows are
                    ' walked from the last up: a removal then shifts no row still to come.
                    For RowAnt = DataGridView1.Rows.Count - 1 To 0 Step -1
                        'Remove this row from our recivers list
                        If DataGridView1.Rows(RowAnt).Selected Then MyProfile.Recivers.RemoveAt(RowAnt)
                    Next

                    'Refresh view...
                    DataGridView1.DataSource = Nothing
                    DataGridView1.DataSource = MyProfile.Recivers

                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rebinds only when recipients exist; with an empty list the grid keeps whatever binding it
    ''' has, including none after Button8.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If MyProfile.Recivers.Count > 0 Then
            DataGridView1.DataSource = Nothing
            DataGridView1.DataSource = MyProfile.Recivers
        End If
    End Sub
#End Region

#Region "SettingsApply"
    ''' <summary>
    ''' Each settings handler copies its control's value into MyProfile as soon as it changes; an
    ''' exception, such as MyProfile being Nothing, is dropped.
    ''' </summary>
    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        Try
            MyProfile.FromName = TextBox3.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        Try
            MyProfile.FromEmail = TextBox4.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
        Try
            MyProfile.ProfileName = TextBox5.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
        Try
            MyProfile.SMTP.ServerAddress = TextBox6.Text
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Parsing runs on every keystroke: if the box holds "587" and an "x" is typed, "587x" fails,
    ''' the message appears and ServerPort stays 587. Clearing the box fails the same way. Any value
    ''' Int32 accepts, negatives included, is stored.
    ''' </summary>
    Private Sub TextBox9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged
        Try
            MyProfile.SMTP.ServerPort = Integer.Parse(TextBox9.Text)
        Catch ex As Exception
            MsgBox("Not a valid integer!")
        End Try
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        Try
            MyProfile.SMTP.UseAuth = CheckBox2.Checked
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This handler has no Try, so an exception here is not caught, unlike its neighbours.
    ''' </summary>
    Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged
        MyProfile.SMTP.Username = TextBox8.Text
    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged
        Try
            MyProfile.SMTP.Password = TextBox7.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Try
            MyProfile.BulkSending = CheckBox1.Checked
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        Try
            MyProfile.AttachImages = CheckBox3.Checked
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        Try
            MyProfile.ExtendedLogfile = CheckBox4.Checked
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Moving the selection fires this handler and RadioButton2's, one for the button being cleared
    ''' and one for the button being set; in both orders IsHTML ends equal to RadioButton2.Checked.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged

        Try
            If RadioButton1.Checked = True Then
                MyProfile.IsHTML = False
            Else
                MyProfile.IsHTML = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        Try
            If RadioButton2.Checked = True Then
                MyProfile.IsHTML = True
            Else
                MyProfile.IsHTML = False
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Buttons"
    Private Sub AvsluttToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AvsluttToolStripMenuItem.Click
        Try
            ' Application.Exit asks each open form to close and ends the message loops.
            System.Windows.Forms.Application.Exit()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        'Clear datagrid view
        DataGridView1.DataSource = Nothing
        MyProfile.Recivers.Clear()
    End Sub

    ''' <summary>
    ''' Same removal as the Delete key in the grid, walking from the last row up so earlier indexes
    ''' stay valid; here exceptions are not caught.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If DataGridView1.SelectedRows.Count > 0 Then

            Dim RowAnt As Integer

            For RowAnt = DataGridView1.Rows.Count - 1 To 0 Step -1
                'Remove this row from our recivers list
                If DataGridView1.Rows(RowAnt).Selected Then MyProfile.Recivers.RemoveAt(RowAnt)
            Next

            'Refresh view...
            DataGridView1.DataSource = Nothing
            DataGridView1.DataSource = MyProfile.Recivers

        End If
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' A new test dialog is stored in the shared TestConnection field, and its captions are set
        ' before it is shown modally.
        TestConnection = New SmtpTest
        TestConnection.Text = myManager.GetString("SmtpTestTitle")
        TestConnection.OK_Button.Text = myManager.GetString("ButtonOK")
        TestConnection.Cancel_Button.Text = myManager.GetString("ButtonCancel")

        Dim Result As DialogResult = TestConnection.ShowDialog()
    End Sub

    ''' <summary>
    ''' ImportFile only gathers options; on OK, GetFileSettings supplies the settings passed to
    ''' StartImportFile, while Cancel or closing the dialog starts nothing.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim FromFile As New ImportFile
        Dim SelectedSettings As DialogResult = FromFile.ShowDialog()

        If SelectedSettings = Windows.Forms.DialogResult.OK Then
            ' Start import file
            StartImportFile(GetFileSettings)
        End If
    End Sub

    ''' <summary>
    ''' Public, so the import can be started with settings from outside this handler.
    ''' </summary>
    Public Sub StartImportFile(ByVal Settings As ImportFileSettings)
        'Let's create a new Loading form
        LoadingScreen = New Loading
        LoadingScreen.Text = myManager.GetString("ImportFileTitle")
        LoadingScreen.OK_Button.Text = myManager.GetString("ButtonOK")
        LoadingScreen.Cancel_Button.Text = myManager.GetString("ButtonCancel")
        LoadingScreen.TextBox1.Text = Now() & " - " & myManager.GetString("ImportFileTitle") & vbCrLf

        ' The settings are stored on DoImportFile before its Main starts, so they are in place
        ' when the import begins.
        DoImportFile.Settings = Settings

        'Start the import
        DoImportFile.Main()

        'Now start the form so we can stream our log...
        Dim Result As DialogResult = LoadingScreen.ShowDialog()
    End Sub


    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click


        ' The MSSQL dialog is kept in a shared field, unlike the MySQL dialog below, so it stays
        ' reachable after it closes.
        ImportFromMSSQL = New ImportMsSql
        Dim SelectedSettings As DialogResult = ImportFromMSSQL.ShowDialog()

        If SelectedSettings = Windows.Forms.DialogResult.OK Then


            'Let's create a new Loading form
            LoadingScreen = New Loading
            LoadingScreen.Text = myManager.GetString("SqlTitle1")
            LoadingScreen.OK_Button.Text = myManager.GetString("ButtonOK")
            LoadingScreen.Cancel_Button.Text = myManager.GetString("ButtonCancel")
            LoadingScreen.TextBox1.Text = Now() & " - " & myManager.GetString("SqlTitle1") & vbCrLf

            'Start the import
            DoMSSQL.Main()

            'Now start the form so we can stream our log...
            SelectedSettings = LoadingScreen.ShowDialog()

        End If
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' The MySQL dialog is local to this handler; after OK the same Loading sequence runs with
        ' DoMySQL.Main as the worker.
        Dim ImportFromMySql As New ImportMySql
        Dim SelectedSettings As DialogResult = ImportFromMySql.ShowDialog()

        If SelectedSettings = Windows.Forms.DialogResult.OK Then

            'Let's create a new Loading form
            LoadingScreen = New Loading
            LoadingScreen.Text = myManager.GetString("SqlTitle2")
            LoadingScreen.OK_Button.Text = myManager.GetString("ButtonOK")
            LoadingScreen.Cancel_Button.Text = myManager.GetString("ButtonCancel")
            LoadingScreen.TextBox1.Text = Now() & " - " & myManager.GetString("SqlTitle2") & vbCrLf

            'Start the import
            DoMySQL.Main()

            'Now start the form so we can stream our log...
            SelectedSettings = LoadingScreen.ShowDialog()

        End If
    End Sub

#End Region


End Class
