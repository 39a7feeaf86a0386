''' <summary>
''' Settings panel, SMTP test, test mail and newsletter send of the main window, against the SMTP
''' server on 127.0.0.1:2525 and its Maildir.
''' </summary>
Public Class SendTests
    ''' <summary>
    ''' Set from the ViewLogg dialog; Send resets it to Nothing so that a non-empty value means the
    ''' log of this send has arrived.
    ''' </summary>
    Private Log As String

    ''' <summary>Shows panel i of ListView1.</summary>
    Private Shared Sub Panel(ByVal f As SmartNewsletter, ByVal i As Integer)
        ' Clearing first leaves exactly one selected item, so the chosen panel is the one shown;
        ' DoEvents lets the selection handler run.
        f.ListView1.SelectedItems.Clear()
        f.ListView1.Items(i).Selected = True
        Application.DoEvents()
    End Sub

    ''' <summary>A blank HTML profile with sender, server, a unique subject, body and n recipients.</summary>
    Private Shared Function Ready(ByVal body As String, ByVal n As Integer) As SmartNewsletter
        ' The settings (item 2) get sender and the local server; RadioButton2 sets IsHTML to True,
        ' as the settings test shows.
        Dim f = Ui.MainWindow()
        f.NewProfileToolStripMenuItem.PerformClick()
        Panel(f, 2)
        f.TextBox3.Text = "T3 Sender"
        f.TextBox4.Text = "sender@example.com"
        f.TextBox6.Text = "127.0.0.1"
        f.TextBox9.Text = "2525"
        f.RadioButton2.Checked = True
        Panel(f, 0)
        ' A GUID in the subject lets Received pick only this run's messages from the shared
        ' Maildir.
        f.TextBox2.Text = "t3send " & Guid.NewGuid().ToString("N")
        Ui.HtmlEditor(f).InnerHtml = body
        For i = 1 To n
            SmartNewsletter.MyProfile.Recivers.Add(New Person("F" & i, "L" & i, "r" & i & "@example.org"))
        Next
        Panel(f, 3)
        Return f
    End Function

    ''' <summary>
    ''' Clicks button and answers the Sending dialog: while the send runs, ticks "show log" (then
    ''' waits for ViewLogg) or presses Cancel when asked; returns the result lines, the log goes to Log.
    ''' </summary>
    Private Function Send(ByVal button As Button, Optional ByVal showLog As Boolean = False, Optional ByVal cancel As Boolean = False) As String
        Dim result As String = Nothing
        Dim running = False
        Log = Nothing
        ' While OK is disabled the send is running: the handler sets the log box, clicks Cancel
        ' only on the first such call, and returns False to be called again.
        Ui.Answer(Of Sending)(Function(s)
                                  If Not s.OK_Button.Enabled Then
                                      s.CheckBox1.Checked = showLog
                                      If cancel AndAlso Not running Then s.Cancel_Button.PerformClick()
                                      running = True
                                      Return False
                                  End If
                                  ' With showLog on, the result is only taken once the ViewLogg
                                  ' handler has filled Log.
                                  If showLog AndAlso running AndAlso Log Is Nothing Then Return False
                                  result = s.TextBox1.Text
                                  s.OK_Button.PerformClick()
                                  Return True
                              End Function)
        Ui.Answer(Of ViewLogg)(Function(v)
                                   Log = v.RichTextBox1.Text
                                   v.OK_Button.PerformClick()
                                   Return True
                               End Function)
        button.PerformClick()
        Return result
    End Function

    ''' <summary>The stored messages with the profile's subject.</summary>
    Private Shared Function Received() As List(Of MimeKit.MimeMessage)
        Dim subject = SmartNewsletter.MyProfile.Subject
        ' The "new" folder of the Maildir is read, taken from SMARTMAILER_MAILDIR when set and
        ' otherwise from /tmp/smartmailer-mail.
        Dim dir = Path.Combine(If(Environment.GetEnvironmentVariable("SMARTMAILER_MAILDIR"), "/tmp/smartmailer-mail"), "new")
        ' A plain text Contains filters files cheaply before parsing; the decoded Subject is then
        ' compared exactly, since headers may be encoded.
        Return Directory.GetFiles(dir).Where(Function(p) File.ReadAllText(p).Contains(subject)) _
            .Select(Function(p) MimeKit.MimeMessage.Load(p)).Where(Function(m) m.Subject = subject).ToList()
    End Function

    Private Shared Function RcptTo(ByVal m As MimeKit.MimeMessage) As String()
        ' The X-RcptTo header is read as a comma-separated list and each entry trimmed; the tests
        ' use it as the envelope recipients.
        Return m.Headers("X-RcptTo").Split(","c).Select(Function(a) a.Trim()).ToArray()
    End Function

    ''' <summary>A port on 127.0.0.1 that nothing listens on.</summary>
    Private Shared Function FreePort() As Integer
        ' Port 0 makes the system pick a free port; the listener stops right away, so nothing
        ' listens there afterwards.
        Dim l = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    Private Shared Function Text(ByVal key As String) As String
        ' Assertions look texts up by key through myManager, so they match the current language
        ' instead of fixed strings.
        Return SmartNewsletter.myManager.GetString(key)
    End Function

    <Fact>
    Public Sub SettingsControlsWriteIntoProfileAndLinkOpensHighLatency()
        Ui.Run(Sub()
                   Dim f = Ui.MainWindow()
                   f.NewProfileToolStripMenuItem.PerformClick()
                   Dim p = SmartNewsletter.MyProfile
                   f.RadioButton2.Checked = True
                   Assert.True(p.IsHTML)
                   f.TextBox3.Text = "Ann"
                   f.TextBox4.Text = "ann@example.com"
                   f.TextBox5.Text = "Spring"
                   f.TextBox6.Text = "mail.example.com"
                   f.TextBox9.Text = "587"
                   f.CheckBox2.Checked = True
                   f.TextBox8.Text = "user"
                   f.TextBox7.Text = "pw"
                   ' Choosing RadioButton1 turns IsHTML back to False, which the assertion below
                   ' checks.
                   f.RadioButton1.Checked = True
                   f.CheckBox1.Checked = True
                   f.CheckBox3.Checked = True
                   f.CheckBox4.Checked = True
                   ' The priority is chosen by its displayed text for "Priority3", which is
                   ' expected to map to EmailPriority.High.
                   f.ComboBox1.SelectedItem = Text("Priority3")
                   f.CheckBox6.Checked = True
                   Assert.Equal({"Ann", "ann@example.com", "Spring", "mail.example.com", "user", "pw"},
                                {p.FromName, p.FromEmail, p.ProfileName, p.SMTP.ServerAddress, p.SMTP.Username, p.SMTP.Password})
                   Assert.True(p.SMTP.ServerPort = 587 AndAlso p.SMTP.UseAuth AndAlso p.BulkSending AndAlso p.AttachImages AndAlso p.ExtendedLogfile AndAlso p.LowLatencyNetwork)
                   Assert.True(Not p.IsHTML AndAlso p.Priority = Profile.EmailPriority.High)
                   ' A port that is no number is refused and the last one kept.
                   f.TextBox9.Text = "x"
                   Assert.Equal("Not a valid integer!", Ui.Messages.Last())
                   Assert.Equal(587, p.SMTP.ServerPort)

                   Dim shown As String = Nothing
                   Ui.Answer(Of HighLatency)(Function(d)
                                                 shown = d.Label1.Text
                                                 d.OK_Button.PerformClick()
                                                 Return True
                                             End Function)
                   ' OnLinkClicked is protected, so reflection raises the click for the label's
                   ' first link.
                   GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                       .Invoke(f.LinkLabel2, {New LinkLabelLinkClickedEventArgs(f.LinkLabel2.Links(0))})
                   Assert.Equal(Text("LatencyText"), shown)
               End Sub)
    End Sub

    <Fact>
    Public Sub SmtpTestTalksToServerAndFailsFastOnClosedPort()
        Ui.Run(Sub()
                   Dim f = Ready("x", 0)
                   Panel(f, 2)
                   ' First the local server's port, then a port with no listener; both runs must
                   ' end within 15 seconds.
                   For Each p In {"2525", FreePort().ToString()}
                       f.TextBox9.Text = p
                       Dim output As String = Nothing
                       Ui.Answer(Of SmtpTest)(Function(d)
                                                  ' The handler waits until OK is enabled and the
                                                  ' output holds the completion text, so it reads the
                                                  ' whole transcript.
                                                  If Not d.OK_Button.Enabled OrElse Not d.TextBox1.Text.Contains(Text("SmtpTestComplete")) Then Return False
                                                  output = d.TextBox1.Text
                                                  d.OK_Button.PerformClick()
                                                  Return True
                                              End Function)
                       Dim clock = Stopwatch.StartNew()
                       f.Button7.PerformClick()
                       Assert.InRange(clock.ElapsedMilliseconds, 0, 15000)
                       If p = "2525" Then
                           ' A working exchange shows the 220 greeting, the helo request, quit and
                           ' the success line.
                           Assert.Contains(Text("SmtpTestResponse") & " 220 ", output)
                           Assert.Contains(Text("SmtpTestRequest") & " helo ", output)
                           Assert.Contains(Text("SmtpTestRequest") & " quit", output)
                           Assert.Contains(Text("SmtpTestOK"), output)
                       Else
                           Assert.Contains(Text("SmtpTestFailed"), output)
                       End If
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub TestMailGoesOnlyToTheTypedAddressWithItsLinesWhole()
        Ui.Run(Sub()
                   ' Over 900 characters in short lines that end in a line feed, as the editor
                   ' gives them under Mono: no line may be cut.
                   Dim lines = Enumerable.Range(10, 20).Select(Function(i) "<p>Line " & i & " <a href=""http://example.com/page" & i & ".html"">link</a></p>").ToArray()
                   Dim f = Ready(String.Join(vbLf, lines), 2)
                   ' Bulk sending is on, yet the test mail must still go only to the address typed
                   ' in.
                   f.CheckBox1.Checked = True
                   Ui.Answer(Of EnterEmail)(Function(d)
                                                ' The first address lacks "@" and is expected to
                                                ' give the TestError message; the second is
                                                ' accepted.
                                                d.TextBox1.Text = "tester.example.net"
                                                d.OK_Button.PerformClick()
                                                d.TextBox1.Text = "tester@example.net"
                                                d.OK_Button.PerformClick()
                                                Return True
                                            End Function)
                   Dim result = Send(f.Button9)
                   Assert.Equal(Text("TestError"), Ui.Messages.Last())
                   Assert.Contains(Text("SendMsg6"), result)
                   Dim m = Received().Single()
                   Assert.Equal("tester@example.net", m.To.Mailboxes.Single().Address)
                   Assert.Equal({"tester@example.net"}, RcptTo(m))
                   Assert.All(lines, Sub(l) Assert.Contains(l, m.HtmlBody))
                   ' Sending a test mail must leave the profile's two recipients unchanged.
                   Assert.Equal({"r1@example.org", "r2@example.org"}, SmartNewsletter.MyProfile.Recivers.Cast(Of Person)().Select(Function(r) r.Email))
               End Sub)
    End Sub

    <Fact>
    Public Sub SendRefusesMissingFields()
        Ui.Run(Sub()
                   Dim f = Ui.MainWindow()
                   f.NewProfileToolStripMenuItem.PerformClick()
                   Panel(f, 3)
                   ' Each call counts messages first and asserts that exactly one new message, the
                   ' text for key, came from the click.
                   Dim refused = Sub(key As String)
                                     Dim before = Ui.Messages.Count
                                     f.Button12.PerformClick()
                                     Assert.Equal(Text(key), Ui.Messages.Skip(before).Single())
                                 End Sub
                   ' Each step fills only the field behind the last refusal, so the keys follow
                   ' the order in which the send checks the profile.
                   refused("StartError1")
                   f.TextBox2.Text = "s"
                   refused("StartError2")
                   Ui.HtmlEditor(f).InnerHtml = "b"
                   ' Returns to the send panel before Button12 is clicked again.
                   Panel(f, 3)
                   refused("StartError3")
                   SmartNewsletter.MyProfile.Recivers.Add(New Person("", "", "r@example.org"))
                   refused("StartError4")
                   f.TextBox6.Text = "127.0.0.1"
                   refused("StartError5")
                   f.TextBox9.Text = "2525"
                   ' With authentication on and no username or password, two further refusals
                   ' follow; turning it off skips both.
                   f.CheckBox2.Checked = True
                   refused("StartError6")
                   f.TextBox8.Text = "u"
                   refused("StartError7")
                   f.CheckBox2.Checked = False
                   refused("StartError8")
                   f.TextBox3.Text = "n"
                   refused("StartError9")
                   f.TextBox4.Text = "not-an-address"
                   refused("StartError10")
               End Sub)
    End Sub

    <Fact>
    Public Sub SendGoesOneByOneWithAttachmentAndInlineImageCappedAt100InTrial()
        Ui.Run(Sub()
                   Dim dir = Path.Combine(Path.GetTempPath(), "t3send-" & Guid.NewGuid().ToString("N"))
                   Directory.CreateDirectory(dir)
                   Dim pic = Path.Combine(dir, "pic.png")
                   ' Small local image files: the quoted path is expected as an image/png part and
                   ' the background as image/gif.
                   File.WriteAllBytes(pic, {137, 80, 78, 71, 13, 10, 26, 10})
                   Dim bg = Path.Combine(dir, "bg.gif")
                   File.WriteAllBytes(bg, {71, 73, 70, 56, 57, 97})
                   Dim att = Path.Combine(dir, "att.txt")
                   File.WriteAllText(att, "a")
                   ' A photo on the web over 100 KB, after an image whose src has no quotes; a
                   ' background after an empty one.
                   Dim photo(149999) As Byte
                   Call New Random(7).NextBytes(photo)
                   Dim web = New Net.HttpListener()
                   Dim url = "http://127.0.0.1:" & FreePort() & "/"
                   web.Prefixes.Add(url)
                   web.Start()
                   ' The listener answers one request with the photo bytes and closes the
                   ' response.
                   web.BeginGetContext(Sub(r)
                                           Dim c = web.EndGetContext(r)
                                           c.Response.OutputStream.Write(photo, 0, photo.Length)
                                           c.Response.Close()
                                       End Sub, Nothing)
                   ' The body holds an unquoted src, a quoted local path, the web photo, an empty
                   ' background and a real one; 150 recipients test the trial cap of 100.
                   Dim f = Ready("<p><img src=logo.png> Look <img src=""" & pic & """> <img src=""" & url & "photo.jpg""></p><table><tr><td background="""">a</td><td background=""" & bg & """>b</td></tr></table>", 150)
                   f.CheckBox3.Checked = True
                   f.CheckBox4.Checked = True
                   SmartNewsletter.MyProfile.Vedlegg.Add(New Vedlegg(att, "att.txt"))
                   Dim result = Send(f.Button12, showLog:=True)
                   Assert.Contains("100 " & Text("SendMsg2") & " 0 " & Text("SendMsg3"), result)
                   Assert.Contains("Trial mode, max 100 recipients.", Log)
                   Assert.Contains("100 of 100 messages sent.", Log)
                   Assert.Contains("MailTo: r100@example.org (OK)", Log)
                   Dim got = Received()
                   ' Each message carries exactly one envelope recipient, and together they are r1
                   ' to r100 in any order.
                   Assert.Equal(Enumerable.Range(1, 100).Select(Function(i) "r" & i & "@example.org").OrderBy(Function(a) a),
                                got.Select(Function(m) RcptTo(m).Single()).OrderBy(Function(a) a))
                   Dim one = got.First()
                   Assert.Equal(RcptTo(one), {one.To.Mailboxes.Single().Address})
                   Assert.Equal("att.txt", one.Attachments.Single().ContentDisposition.FileName)
                   Dim img = one.BodyParts.OfType(Of MimeKit.MimePart)().Single(Function(b) b.ContentType.MimeType = "image/png")
                   ' The image's src is expected to become a cid reference to its part's
                   ' ContentId.
                   Assert.Contains("<img src=""cid:" & img.ContentId & """>", one.HtmlBody)
                   Dim jpg = one.BodyParts.OfType(Of MimeKit.MimePart)().Single(Function(b) b.ContentType.MimeType = "image/jpeg")
                   Dim got2 As New MemoryStream()
                   jpg.Content.DecodeTo(got2)
                   ' The embedded photo must equal the downloaded bytes exactly.
                   Assert.Equal(photo, got2.ToArray())
                   Assert.Contains("background=""cid:" & one.BodyParts.Single(Function(b) b.ContentType.MimeType = "image/gif").ContentId & """", one.HtmlBody)
                   web.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub BulkSendsBatchesOfTenInBcc()
        Ui.Run(Sub()
                   Dim f = Ready("<p>Bulk</p>", 25)
                   f.CheckBox1.Checked = True
                   Send(f.Button12)
                   ' AddLogg is read directly because showLog is off, so Log is not filled for
                   ' this send.
                   Assert.Contains("25 of 25 messages sent.", NewsletterSender.AddLogg.ToString())
                   Dim got = Received()
                   ' The sender's own address is dropped from each envelope list, leaving the Bcc
                   ' recipients.
                   Dim bcc = got.Select(Function(m) RcptTo(m).Where(Function(a) a <> "sender@example.com").ToArray()).ToList()
                   ' 25 recipients in batches of ten give sizes 10, 10 and 5; sorting makes the
                   ' comparison independent of arrival order.
                   Assert.Equal({5, 10, 10}, bcc.Select(Function(b) b.Length).OrderBy(Function(c) c))
                   ' 25 distinct addresses across the batches mean none was sent twice or left
                   ' out.
                   Assert.Equal(25, bcc.SelectMany(Function(b) b).Distinct().Count())
                   Assert.All(got, Sub(m) Assert.Equal("sender@example.com", m.To.Mailboxes.Single().Address))
               End Sub)
    End Sub

    <Fact>
    Public Sub RefusedLoginIsLoggedAndNothingSent()
        Ui.Run(Sub()
                   Dim f = Ready("<p>x</p>", 2)
                   ' Authentication is turned on with credentials the local server is expected to
                   ' refuse, so no message may be stored.
                   f.CheckBox2.Checked = True
                   f.TextBox8.Text = "user"
                   f.TextBox7.Text = "pw"
                   Dim result = Send(f.Button12)
                   Assert.Contains(Text("SendMsg5") & vbCrLf & "Error authing to smtp server.", result)
                   Assert.Contains("Error authing with smtp server (5", NewsletterSender.AddLogg.ToString())
                   Assert.Empty(Received())

                   ' A missing attachment is reported as such, and nothing is sent.
                   f.CheckBox2.Checked = False
                   ' The attachment points to a file that is not expected to exist; the result
                   ' must end with the attachment error and nothing is sent.
                   SmartNewsletter.MyProfile.Vedlegg.Add(New Vedlegg(Path.Combine(Path.GetTempPath(), "t3send-missing.txt"), "missing.txt"))
                   result = Send(f.Button12)
                   Assert.EndsWith(Text("SendMsg5") & vbCrLf & "Error loading attachments." & vbCrLf, result)
                   Assert.Empty(Received())
               End Sub)
    End Sub

    <Fact>
    Public Sub CancelStopsTheRun()
        Ui.Run(Sub()
                   Dim f = Ready("<p>x</p>", 100)
                   ' Cancel is pressed on the first call while the send runs, so fewer than all
                   ' 100 messages may arrive.
                   Dim result = Send(f.Button12, cancel:=True)
                   Assert.Contains(Text("SendMsg4"), result)
                   Assert.True(Received().Count < 100)
               End Sub)
    End Sub
End Class
