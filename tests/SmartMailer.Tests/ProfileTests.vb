''' <summary>
''' Profiles (File > New, Save, Open), Settings > Language, the Help menu and the full version start.
''' </summary>
Public Class ProfileTests
    ''' <summary>A new folder for the test's files.</summary>
    Private Shared Function Folder() As String
        ' Each call returns a new directory under the temp path, named with a GUID in "N" form, so
        ' tests never share files; callers remove it with a recursive Directory.Delete when they
        ' finish.
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "t4prof-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    ''' <summary>Clicks item, picks path in its file dialog and returns the Loading dialog's log.</summary>
    Private Shared Function RunLoading(ByVal item As ToolStripMenuItem, ByVal path As String) As String
        ' The file dialog's answer is set before the click, because the click is what opens the
        ' dialog; callers then search the returned text for the result line, such as "The profile
        ' was saved.".
        Ui.AnswerFileDialog(path)
        Return Ui.LoadingLog(AddressOf item.PerformClick)
    End Function

    ''' <summary>The profile and the controls that show it.</summary>
    Private Shared Function State(ByVal f As SmartNewsletter) As String
        ' Every profile field and the control showing it are joined with "|", with recipients and
        ' attachments inside one field each ("Firstname,Lastname,Email" or "FileName,FilePath",
        ' joined by ";"), so one string equality compares the whole state. Enum values print by
        ' name, for example Priority as "High".
        Dim p = SmartNewsletter.MyProfile
        Return String.Join("|", New Object() {p.ProfileName, p.Subject, p.Body, p.IsHTML, p.FromName, p.FromEmail, p.AttachImages,
            p.ExtendedLogfile, p.BulkSending, p.Priority, p.DisableHTMLEditor, p.LowLatencyNetwork,
            p.SMTP.ServerAddress, p.SMTP.ServerPort, p.SMTP.UseAuth, p.SMTP.Username, p.SMTP.Password,
            String.Join(";", p.Recivers.Cast(Of Person)().Select(Function(r) r.Firstname & "," & r.Lastname & "," & r.Email)),
            String.Join(";", p.Vedlegg.Cast(Of Vedlegg)().Select(Function(v) v.FileName & "," & v.FilePath)),
            f.TextBox1.Text, f.TextBox2.Text, f.TextBox3.Text, f.TextBox4.Text, f.TextBox5.Text, f.TextBox6.Text, f.TextBox7.Text,
            f.TextBox8.Text, f.TextBox9.Text, f.CheckBox1.Checked, f.CheckBox2.Checked, f.CheckBox3.Checked, f.CheckBox4.Checked,
            f.CheckBox5.Checked, f.CheckBox6.Checked, f.RadioButton1.Checked, f.ComboBox1.SelectedIndex, f.DataGridView1.Rows.Count,
            String.Join(";", f.ListBox1.Items.Cast(Of String)())})
    End Function

    <Fact>
    Public Sub SavedProfileOpensAgainWithEveryField()
        Ui.Run(Sub()
                   Dim f = Ui.MainWindow()
                   ' Starts from a blank profile so that only the values set below can appear in
                   ' the saved file.
                   f.NewProfileToolStripMenuItem.PerformClick()
                   Dim dir = Folder()
                   ' The file name holds spaces, parentheses, brackets and a plus sign, so the
                   ' save and open round trip is checked with characters a plain name would not
                   ' exercise.
                   Dim pro = Path.Combine(dir, "news (2) [copy]+.pro")
                   Dim att = Path.Combine(dir, "attached.txt")
                   File.WriteAllText(att, "attached")

                   ' The ListView items switch panels: here item 0 for subject and body, item 1
                   ' for recipients, item 2 for sender and server settings.
                   f.ListView1.Items(0).Selected = True
                   f.TextBox2.Text = "Spring news"
                   f.TextBox1.Text = "<p>Body</p>"
                   f.CheckBox5.Checked = True
                   f.TabControl1.SelectedTab = f.TabPage2
                   ' The answer is set before Button10 is clicked, and the attachment is expected
                   ' to be stored as "attached.txt" with its full path, as the StartsWith
                   ' assertion below shows.
                   Ui.AnswerFileDialog(att)
                   f.Button10.PerformClick()
                   f.ListView1.Items(1).Selected = True
                   ' Each inner array gives first name, last name and address for one pass through
                   ' the add dialog.
                   For Each who In {({"Ola", "Nordmann", "ola@example.com"}), ({"Kari", "Hansen", "kari@example.org"})}
                       f.Button1.PerformClick()
                       ' Single also asserts that exactly one add dialog is open at this point.
                       Dim d = Application.OpenForms.OfType(Of MottakereAdd)().Single()
                       d.TextBox1.Text = who(0)
                       d.TextBox2.Text = who(1)
                       d.TextBox3.Text = who(2)
                       d.OK_Button.PerformClick()
                       ' The dialog must be hidden before the next Button1 click, or Single on the
                       ' next pass would not find exactly one.
                       Application.DoEvents()
                   Next
                   f.ListView1.Items(2).Selected = True
                   f.TextBox3.Text = "Ann Sender"
                   f.TextBox4.Text = "ann@example.com"
                   ' TextBox5 holds the profile name, which is the first field of State.
                   f.TextBox5.Text = "Profile 16"
                   f.TextBox6.Text = "smtp.example.com"
                   f.TextBox9.Text = "2525"
                   f.CheckBox2.Checked = True
                   f.TextBox8.Text = "user"
                   f.TextBox7.Text = "secret"
                   For Each c In {f.CheckBox1, f.CheckBox3, f.CheckBox4, f.CheckBox6, f.RadioButton1}
                       c.Checked = True
                   Next
                   ' Index 2 of the priority list stands for Profile.EmailPriority.High, which
                   ' appears as "High" in the expected string.
                   f.ComboBox1.SelectedIndex = 2
                   Dim before = State(f)
                   ' Only the profile part is spelled out; the control values that follow are
                   ' covered by the full equality after the file is reopened.
                   Assert.StartsWith("Profile 16|Spring news|<p>Body</p>|False|Ann Sender|ann@example.com|True|True|True|High|True|True|smtp.example.com|2525|True|user|secret|Ola,Nordmann,ola@example.com;Kari,Hansen,kari@example.org|" & Path.GetFileName(att) & "," & att & "|", before)

                   Assert.Contains("The profile was saved.", RunLoading(f.SaveProfileToolStripMenuItem, pro))
                   ' Clearing to a new profile before opening makes the later equality prove that
                   ' the file restored every value, not that memory kept them.
                   f.NewProfileToolStripMenuItem.PerformClick()
                   Assert.Equal("New profile|||", SmartNewsletter.MyProfile.ProfileName & "|" & f.TextBox2.Text & "|" & f.TextBox1.Text & "|" & f.TextBox6.Text)
                   ' The sum is zero only if every one of the four collections is empty, since
                   ' none can be negative.
                   Assert.Equal(0, SmartNewsletter.MyProfile.Recivers.Count + SmartNewsletter.MyProfile.Vedlegg.Count + f.ListBox1.Items.Count + f.DataGridView1.Rows.Count)
                   Assert.Contains("The profile was opened.", RunLoading(f.OpenProfileToolStripMenuItem, pro))
                   Assert.Equal(before, State(f))

                   ' A save cancelled while it writes the recipients leaves the saved profile as it was.
                   For i = 1 To 30000
                       ' 30000 recipients make the save run long enough for the Cancel click to
                       ' arrive while recipients are still being written.
                       SmartNewsletter.MyProfile.Recivers.Add(New Person("r" & i & "@example.org"))
                   Next
                   Dim cancelled = False
                   Ui.AnswerFileDialog(pro)
                   ' The first Cancel stops the save; once the save has ended, the second closes the dialog.
                   Ui.Answer(Of Loading)(Function(l)
                                             ' Trace: the first call clicks Cancel, sets cancelled
                                             ' to True and returns False; later calls return False
                                             ' while SmartNewsletter.FilePAth is not empty; then
                                             ' the second click sets cancelled back to False and
                                             ' returns True.
                                             If cancelled AndAlso SmartNewsletter.FilePAth <> "" Then Return False
                                             l.Cancel_Button.PerformClick()
                                             cancelled = Not cancelled
                                             Return Not cancelled
                                         End Function)
                   f.SaveProfileToolStripMenuItem.PerformClick()
                   ' Reopening the same file must give the state saved earlier, so the cancelled
                   ' save left neither the 30000 recipients nor a broken file.
                   Assert.Contains("The profile was opened.", RunLoading(f.OpenProfileToolStripMenuItem, pro))
                   Assert.Equal(before, State(f))
                   Directory.Delete(dir, True)
               End Sub)
    End Sub

    <Fact>
    Public Sub DamagedProfileGivesErrorAndBlankProfile()
        Ui.Run(Sub()
                   Dim f = Ui.MainWindow()
                   ' Stale text in the subject box shows whether the failed open resets the
                   ' controls as well as the profile.
                   f.TextBox2.Text = "stale"
                   Dim pro = Path.Combine(Folder(), "damaged.pro")
                   ' 1000 bytes (indices 0 to 999) from a seeded Random, so the damaged file is
                   ' the same on every run.
                   Dim junk(999) As Byte
                   Call New Random(4).NextBytes(junk)
                   File.WriteAllBytes(pro, junk)
                   Dim log = RunLoading(f.OpenProfileToolStripMenuItem, pro)
                   Assert.Contains("The profile could not be opened.", log)
                   Assert.Contains("Error code: 001", log)
                   ' After a failed open a blank "New profile" replaces the previous one instead
                   ' of the previous state staying.
                   Assert.Equal("New profile", SmartNewsletter.MyProfile.ProfileName)
                   ' The concatenation is empty only if both the subject box and the profile's
                   ' subject are empty.
                   Assert.Equal("", f.TextBox2.Text & SmartNewsletter.MyProfile.Subject)
                   Directory.Delete(Path.GetDirectoryName(pro), True)
               End Sub)
    End Sub

    <Fact>
    Public Sub LanguageChoiceIsAppliedAndStored()
        Ui.Run(Sub()
                   Dim f = Ui.MainWindow()
                   ' Passing False lets DeleteValue do nothing when no Language value is stored
                   ' yet, so the test starts without a stored choice.
                   Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\SmartNewsletter").DeleteValue("Language", False)
                   ' Blanking the File menu's text lets the "File" assertion prove that the
                   ' language was applied again after the choice.
                   f.FilToolStripMenuItem.Text = ""
                   f.ComboBox1.SelectedIndex = 2
                   ' "none" is set so that the following assertion can only pass if the dialog's
                   ' choice was taken.
                   SmartNewsletter.SelectedLanguageUse = "none"
                   Dim listed As String() = Nothing
                   Ui.Answer(Of SelectLanguage)(Function(d)
                                                    ' The offered languages are copied before the choice
                                                    ' so the test can check the list afterwards.
                                                    listed = d.ListBox1.Items.Cast(Of String)().ToArray()
                                                    d.ListBox1.SelectedItem = "English"
                                                    d.OK_Button.PerformClick()
                                                    Return True
                                                End Function)
                   f.LanguageToolStripMenuItem.PerformClick()
                   Assert.Equal({"English"}, listed)
                   Assert.Equal("English", SmartNewsletter.SelectedLanguageUse)
                   Assert.Equal("File", f.FilToolStripMenuItem.Text)
                   ' The priority list is filled again in the language and still shows the profile's priority.
                   Assert.Equal(f.ComboBox1.Items(2), f.ComboBox1.SelectedItem)
                   Assert.Equal(Profile.EmailPriority.High, SmartNewsletter.MyProfile.Priority)
                   ' The choice is expected under HKLM Software\SmartNewsletter, and
                   ' StartupHelper.GetLanguage must read the same value back.
                   Assert.Equal("English", Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\SmartNewsletter").GetValue("Language"))
                   Assert.Equal("English", StartupHelper.GetLanguage())
               End Sub)
    End Sub

    <Fact>
    Public Sub HelpMenuSwallowsUnopenedAddressesAndShowsAbout()
        Ui.Run(Sub()
                   Dim f = Ui.MainWindow()
                   ' These three items are expected to open addresses; the test only requires that
                   ' clicking them raises nothing.
                   f.WebsupportToolStripMenuItem.PerformClick()
                   f.HjemmesideToolStripMenuItem.PerformClick()
                   f.BuyFullversionToolStripMenuItem.PerformClick()
                   f.OmToolStripMenuItem.PerformClick()
                   Dim a = Application.OpenForms.OfType(Of About)().Single()
                   Assert.Equal("SmartMailer", a.Label1.Text)
                   ' The expected text is built from the About type's assembly version, so it
                   ' follows the build rather than a fixed number.
                   Assert.Equal("Version " & GetType(About).Assembly.GetName().Version.ToString(), a.Label2.Text)
                   a.OK_Button.PerformClick()
                   Assert.Empty(Application.OpenForms.OfType(Of About)())
               End Sub)
    End Sub

    <Fact>
    Public Sub FullVersionStartRefusesAnUnknownSerial()
        Ui.Run(Sub()
                   ' The main window is closed before the run in full version mode, and messages
                   ' are cleared so that only this run's message is counted.
                   Ui.MainWindow().Close()
                   Ui.Messages.Clear()
                   Dim stayedOpen = False
                   Dim clock = Stopwatch.StartNew()
                   ' The Finally block turns the flag off again even when an assertion fails, so
                   ' later tests run in the normal mode.
                   SmartNewsletter.SmartRunMode = True
                   Try
                       Ui.Answer(Of FullVersion)(Function(d)
                                                     d.TextBox1.Text = "TEST-0000-UNKNOWN"
                                                     d.OK_Button.PerformClick()
                                                     ' Recorded right after OK: with an unknown serial
                                                     ' the dialog is expected to stay visible.
                                                     stayedOpen = d.Visible
                                                     d.Cancel_Button.PerformClick()
                                                     Return True
                                                 End Function)
                       ' The My.Forms default instance of a disposed form is created anew on
                       ' access, so this is a fresh main window.
                       Dim f = SmartMailer.My.MyProject.Forms.SmartNewsletter
                       f.Show()
                       ' After Cancel the new window is expected to close itself; WaitFor polls
                       ' for disposal for up to 5000 ms.
                       Assert.True(Ui.WaitFor(Function() f.IsDisposed, 5000))
                   Finally
                       SmartNewsletter.SmartRunMode = False
                   End Try
                   Assert.True(stayedOpen)
                   Assert.Equal({"The serial number is not valid."}, Ui.Messages)
                   ' A refused serial must leave no stored setting that passes the check.
                   Assert.False(StartupHelper.ReadAndCheckWinSettings())
                   Assert.InRange(clock.ElapsedMilliseconds, 0, 30000)
                   Assert.True(Ui.MainWindow().Visible)
               End Sub)
    End Sub
End Class
