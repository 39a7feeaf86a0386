''' <summary>
''' Newsletter panel of the main window: subject, HTML body and its toolbar, plain text body,
''' attachments.
''' </summary>
Public Class NewsletterTests
    ' The test's files.
    Private Shared ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "t1news-" & Guid.NewGuid().ToString("N"))).FullName

    ''' <summary>A blank profile with the newsletter panel and the given tab shown.</summary>
    Private Shared Function Fresh(ByVal tab As Func(Of SmartNewsletter, TabPage)) As SmartNewsletter
        ' Each test starts from a new profile with the first ListView1 entry selected. DoEvents
        ' lets the pending selection and tab-change messages run before the test touches the
        ' controls.
        Dim f = Ui.MainWindow()
        f.NewProfileToolStripMenuItem.PerformClick()
        f.ListView1.Items(0).Selected = True
        f.TabControl1.SelectedTab = tab(f)
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>The text box inside the main window's HTML editor.</summary>
    Private Shared Function EditorBox(ByVal f As SmartNewsletter) As TextBox
        ' The first TextBox among the editor's direct children is the one the toolbar edits.
        Return Ui.HtmlEditor(f).Controls.OfType(Of TextBox)().First()
    End Function

    ''' <summary>Opens the send panel, which copies the current body into the profile.</summary>
    Private Shared Sub OpenSendPanel(ByVal f As SmartNewsletter)
        ' The profile's Body is only updated by this panel change, so each body assertion comes
        ' after this call.
        f.ListView1.Items(3).Selected = True
        Application.DoEvents()
    End Sub

    Private Shared Function TempFile(ByVal text As String) As String
        ' Each file gets a new name inside Folder, so files from different tests never clash.
        Dim p = Path.Combine(Folder, Guid.NewGuid().ToString("N") & ".txt")
        File.WriteAllText(p, text)
        Return p
    End Function

    <Fact>
    Public Sub SubjectAndBoldBodyReachTheProfile()
        Ui.Run(Sub()
                   Dim f = Fresh(Function(w) w.TabPage3)
                   f.TextBox2.Text = "Spring news"
                   ' The subject reaches the profile as soon as TextBox2 changes, without opening
                   ' the send panel.
                   Assert.Equal("Spring news", SmartNewsletter.MyProfile.Subject)
                   Dim box = EditorBox(f)
                   box.Text = "Hello world"
                   ' Start 6, length 5 selects "world" in "Hello world", so bold wraps only that
                   ' word.
                   box.Select(6, 5)
                   f.ToolStripButton1.PerformClick()
                   OpenSendPanel(f)
                   Assert.Equal("Hello <b>world</b>", SmartNewsletter.MyProfile.Body)
               End Sub)
    End Sub

    <Fact>
    Public Sub ToolbarRemovesFormatInsertsLineUndoesAndRedoes()
        Ui.Run(Sub()
                   Dim f = Fresh(Function(w) w.TabPage3)
                   Dim box = EditorBox(f)
                   box.Text = "<p><i>one</i> two</p>"
                   box.SelectAll()
                   ' With everything selected, removing the format strips all the tags, so
                   ' "<p><i>one</i> two</p>" becomes "one two".
                   f.ToolStripButton6.PerformClick()
                   Assert.Equal("one two", box.Text)
                   ' Start 3, length 1 selects the space, which the horizontal-line button
                   ' replaces with "<hr>".
                   box.Select(3, 1)
                   f.ToolStripButton25.PerformClick()
                   Assert.Equal("one<hr>two", box.Text)
                   f.ToolStripButton19.PerformClick()
                   Assert.Equal("one two", box.Text)
                   ' After the first undo, a second undo followed by a redo must still end at "one
                   ' two", and that is the text the profile gets.
                   f.ToolStripButton19.PerformClick()
                   f.ToolStripButton20.PerformClick()
                   OpenSendPanel(f)
                   Assert.Equal("one two", SmartNewsletter.MyProfile.Body)
               End Sub)
    End Sub

    <Fact>
    Public Sub PlainTextBodyReplacesTheHtmlTabAndBack()
        Ui.Run(Sub()
                   Dim f = Fresh(Function(w) w.TabPage3)
                   EditorBox(f).Text = "<p>from html</p>"
                   ' Checking the box removes the HTML tab, selects the plain text tab, and copies
                   ' the HTML text into TextBox1 unchanged.
                   f.CheckBox5.Checked = True
                   Assert.True(SmartNewsletter.MyProfile.DisableHTMLEditor)
                   Assert.DoesNotContain(f.TabPage3, f.TabControl1.TabPages.Cast(Of TabPage)())
                   Assert.Same(f.TabPage1, f.TabControl1.SelectedTab)
                   Assert.True(f.TabPage1.Visible)
                   Assert.Equal("<p>from html</p>", f.TextBox1.Text)
                   f.TextBox1.Text = "Plain body"
                   OpenSendPanel(f)
                   Assert.Equal("Plain body", SmartNewsletter.MyProfile.Body)
                   f.ListView1.Items(0).Selected = True
                   ' Unchecking the box puts the HTML tab back first and selected, and copies the
                   ' plain body into the editor. The tab count shows that no page was added twice.
                   f.CheckBox5.Checked = False
                   Assert.Same(f.TabPage3, f.TabControl1.TabPages(0))
                   Assert.Same(f.TabPage3, f.TabControl1.SelectedTab)
                   Assert.Equal({True, False}, {f.TabPage3.Visible, f.TabPage1.Visible})
                   Assert.Equal(3, f.TabControl1.TabPages.Count)
                   Assert.Equal("Plain body", EditorBox(f).Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub PlainTextToolbarLoadsBodyFromFileAndClears()
        Ui.Run(Sub()
                   Dim f = Fresh(Function(w) w.TabPage1)
                   f.CheckBox5.Checked = True
                   ' The text includes non-ASCII letters and a CRLF, so loading must keep both
                   ' through the file read.
                   Dim p = TempFile("Loaded body" & vbCrLf & "æøå")
                   Ui.AnswerFileDialog(p)
                   ' Loading and clearing each update three places at once: TextBox1, the profile
                   ' body and the HTML editor.
                   f.ToolStripButton34.PerformClick()
                   Assert.Equal("Loaded body" & vbCrLf & "æøå", f.TextBox1.Text)
                   Assert.Equal(f.TextBox1.Text, SmartNewsletter.MyProfile.Body)
                   Assert.Equal(f.TextBox1.Text, EditorBox(f).Text)
                   f.ToolStripButton33.PerformClick()
                   Assert.Equal("", f.TextBox1.Text)
                   Assert.Equal("", SmartNewsletter.MyProfile.Body)
                   Assert.Equal("", EditorBox(f).Text)
                   File.Delete(p)
               End Sub)
    End Sub

    <Fact>
    Public Sub AttachmentsAddRemoveSelectedAndClear()
        Ui.Run(Sub()
                   Dim f = Fresh(Function(w) w.TabPage2)
                   Dim a = TempFile("a")
                   Dim b = TempFile("b")
                   For Each p In {a, b}
                       Ui.AnswerFileDialog(p)
                       ' The file dialog is answered before Button10 opens it. Each entry is
                       ' listed as its number, a period, a space and the full path, while the
                       ' profile keeps only the file name in FileName.
                       f.Button10.PerformClick()
                   Next
                   Dim v = SmartNewsletter.MyProfile.Vedlegg
                   Assert.Equal({"1. " & a, "2. " & b}, f.ListBox1.Items.Cast(Of String)())
                   Assert.Equal(Path.GetFileName(b), v(1).FileName)
                   ' Nothing selected: Button11 removes nothing.
                   f.Button11.PerformClick()
                   Assert.Equal(2, v.Count)
                   f.ListBox1.SelectedIndex = 0
                   ' Removing the first entry renumbers what is left, so b is shown as "1. " and
                   ' sits at index 0 of Vedlegg.
                   f.Button11.PerformClick()
                   Assert.Equal(b, v(0).FilePath)
                   Assert.Equal({"1. " & b}, f.ListBox1.Items.Cast(Of String)())
                   f.Button13.PerformClick()
                   Assert.Empty(v)
                   Assert.Empty(f.ListBox1.Items)
                   Dim shown = False
                   Ui.Answer(Of AboutInlineAttachments)(Function(d)
                                                            shown = True
                                                            d.OK_Button.PerformClick()
                                                            Return True
                                                        End Function)
                   ' LinkLabel's protected OnLinkClicked is called by reflection to raise
                   ' LinkClicked as a click would. The answer registered above closes the dialog
                   ' it opens.
                   GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.LinkLabel1, {New LinkLabelLinkClickedEventArgs(New LinkLabel.Link())})
                   Assert.True(shown)
                   File.Delete(a)
                   File.Delete(b)
               End Sub)
    End Sub
End Class
