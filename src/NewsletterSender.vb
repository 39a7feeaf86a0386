' Sends a newsletter profile to its recipient list over SMTP on a BackgroundWorker, and reports
' progress and a log to the sending screen. Main trims the list in trial mode and starts the
' worker. OnWork then runs PrepareServer, PrepareVedlegg, PrepareInlineVedlegg, PrepareBody and
' PrepareHeader in that order, each only if the one before succeeded, and then sends either one
' message per recipient or Bcc batches of ten. Module-level fields carry the profile, the SMTP
' client, the built message, the counters and the log between these steps and the UI handlers, so
' MyMailSettings must be set before Main is called. ProgressChanged and WorkComplete update the
' screen, and WorkComplete finally clears the shared state through ResetSettings.
Imports SmartadNewsletter
Imports SmartadNewsletter.SMTPClient
Imports SmartadNewsletter.EMail
Imports System.ComponentModel
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Net
Imports ICSharpCode.SharpZipLib

Module NewsletterSender

    ''' <summary>
    ''' Set by any failing stage, not only file loading: attachments, body, header, connection,
    ''' authentication or an unexpected exception. WorkComplete uses it with MyErrorMsg to choose
    ''' the error summary, and the ElseIf branches in OnWork check it so that only the first
    ''' failure's message is kept.
    ''' </summary>
    Public MyErrorLoadingFile As Boolean = False
    Public MyErrorMsg As String
    ''' <summary>
    ''' TotalSent and TotalFailed count recipients, not SMTP transactions, so a bulk batch adds its
    ''' whole recipient count to one of them.
    ''' </summary>
    Public TotalSent As Integer = 0
    Public CurrentMail As String
    ''' <summary>
    ''' The worker writes this log, and the log dialog shows it after completion. Main creates a
    ''' fresh one for each run and ResetSettings leaves it alone, so it survives until the next
    ''' Main.
    ''' </summary>
    Public AddLogg As StringBuilder
    Public TotalMail As Integer = 0
    Public TotalFailed As Integer = 0
    ''' <summary>
    ''' StartTime and EndTime bracket the sending run and give the Time used log line.
    ''' </summary>
    Dim StartTime As DateTime
    Dim EndTime As DateTime
    Public MyAttachmentCollection As EMail.MailAttachmentCollection
    Public MyMailSettings As Profile
    Public MySMTPSettings As SMTPClient
    ''' <summary>
    ''' PrepareBody builds this message and PrepareHeader completes it. The send loop then rewrites
    ''' its To and Bcc for each recipient or batch.
    ''' </summary>
    Public MyMail As EMail
    Public Myworker As BackgroundWorker


    ''' <summary>
    ''' Must be called on the UI thread with MyMailSettings already loaded. It wires the worker's
    ''' three events to this module, so the progress and completion handlers run where the form
    ''' controls can be touched. Exceptions here are swallowed, so a failure leaves the worker
    ''' unstarted.
    ''' </summary>
    Sub Main()
        Try
            Myworker = New BackgroundWorker
            AddHandler Myworker.DoWork, New System.ComponentModel.DoWorkEventHandler(AddressOf OnWork)
            AddHandler Myworker.ProgressChanged, New System.ComponentModel.ProgressChangedEventHandler(AddressOf ProgressChanged)
            AddHandler Myworker.RunWorkerCompleted, New System.ComponentModel.RunWorkerCompletedEventHandler(AddressOf WorkComplete)
            Myworker.WorkerSupportsCancellation = True
            Myworker.WorkerReportsProgress = True

            SendingScreen.OK_Button.Enabled = False
            SendingScreen.Cancel_Button.Enabled = True

            AddLogg = New StringBuilder
            ' Trial mode applies only when neither flag is set.
            If Not SmartRunMode And Not SmartDebug Then

                AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Trial mode, max 100 recipients." & vbcrlf)

                Dim ic As integer = 0
                ' The upper bound is fixed when the loop starts, so each pass with ic at 100 or
                ' more removes the item at index 100. With 130 recipients, passes 100 to 129
                ' remove 30 items and leave exactly 100.
                for ic = 0 To MyMailSettings.Recivers.Count - 1
                if ic >= 100 Then
                    Try
                        MyMailSettings.Recivers.RemoveAt(100)
                    Catch ex As Exception

                    End Try
                    
                End If
                next
                
            End If

            ' Returns at once; OnWork runs on a pool thread.
            Myworker.RunWorkerAsync()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the thread that started the worker. It reads CurrentMail and the counters written by
    ''' OnWork, and the percentage comes from the ReportProgress call at the end of each recipient.
    ''' </summary>
    Sub ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        Try

            SendingScreen.ProgressBar1.Value = e.ProgressPercentage
            SendingScreen.Label1.Text = CurrentMail
            ' Failed recipients count as processed in this figure.
            SendingScreen.Label2.Text = TotalSent + TotalFailed & "/" & TotalMail

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs the preparation chain and then the send loop on the worker thread. Each stage runs only
    ''' when AttachmentResult from the previous stage is True. The cancellation checks between
    ''' stages set e.Cancel, so WorkComplete sees Cancelled. The outer Try turns any unexpected
    ''' exception into MyErrorMsg rather than ending the worker with an error.
    ''' </summary>
    Sub OnWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            StartTime = Now
            Dim AttachmentResult As Boolean = False

            ' PrepareServer must run first, because the send loop uses MySMTPSettings for every
            ' connection.
            PrepareServer()

            If Myworker.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Sending service started" & vbcrlf)

            Try
                ' PrepareVedlegg returns False when any listed file is missing. The files that do
                ' exist are still collected, but the chain stops here.
                If PrepareVedlegg() Then
                    AttachmentResult = True
                    AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Attachments prepared" & vbcrlf)
                Else

                    MyErrorLoadingFile = True
                    MyErrorMsg = "Error loading attachments."
                    AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Error loading attachments" & vbcrlf)
                End If
            Catch ex As Exception
                MyErrorLoadingFile = True
                MyErrorMsg = "Error loading attachments."
                AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Error loading attachments" & vbcrlf)
            End Try

            If Myworker.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            If AttachmentResult Then
                AttachmentResult = False
                ' Inline images are appended to the collection that PrepareVedlegg created, so
                ' this step must follow it.
                If PrepareInlineVedlegg() Then
                    AttachmentResult = True
                    AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Inline attachments prepared" & vbcrlf)
                End If
            ElseIf Not MyErrorLoadingFile Then

                ' Each of these ElseIf branches reports the failure of the stage just before it,
                ' and only if no earlier step already set an error, so the first message wins.
                MyErrorLoadingFile = True
                MyErrorMsg = "Error loading attachments."
                AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Error loading attachments" & vbcrlf)
            End If

            If Myworker.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            If AttachmentResult Then

                AttachmentResult = False
                ' PrepareBody creates MyMail and attaches the collection, so PrepareHeader cannot
                ' run before it.
                If PrepareBody() Then

                    AttachmentResult = True
                    AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Body prepared" & vbcrlf)
                End If

            ElseIf Not MyErrorLoadingFile Then


                ' Reached when PrepareInlineVedlegg returned False, which happens only if it
                ' threw.
                MyErrorLoadingFile = True
                MyErrorMsg = "Error loading inline attachments."
                AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Error loading inline attachments" & vbcrlf)
            End If

            If Myworker.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            If AttachmentResult Then
                AttachmentResult = False

                ' PrepareHeader sets From, which bulk batches copy into To.
                If PrepareHeader() Then
                    AttachmentResult = True
                    AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Header prepared" & vbcrlf)

                End If


            ElseIf Not MyErrorLoadingFile Then
                ' Reached when PrepareBody failed.
                MyErrorLoadingFile = True
                MyErrorMsg = "Error encoding body."
                AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Error encoding body" & vbcrlf)
            End If

            If Myworker.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            ' ProcessedCount counts every recipient processed so far. It drives the last-batch test
            ' and the progress percentage.
            Dim ProcessedCount As Integer = 0
            Dim totalMails As Integer = 0

            If AttachmentResult Then

                AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Sending emails ..." & vbcrlf)
                Dim Person As New Person
                ' Read after any trial trimming in Main, so it matches the list that is actually
                ' iterated.
                TotalMail = MyMailSettings.Recivers.Count

                ' BatchCount counts recipients in the current Bcc batch. SessionCount is 1
                ' only for the first recipient after a fresh start, which triggers a new
                ' connection.
                Dim BatchCount As Integer = 0
                Dim SessionCount As Integer = 0
                ' Each pass reassigns Person. Double quotes are stripped from its names in the
                ' profile list itself, not in a copy.
                For Each Person In MyMailSettings.Recivers
                    SessionCount += 1
                    BatchCount += 1
                    ProcessedCount += 1

                    ' A cancelled run closes the session before leaving, and the summary lines
                    ' after the loop are then skipped.
                    If Myworker.CancellationPending Then
                        e.Cancel = True
                        Try
                            MySMTPSettings.Quit()
                            MySMTPSettings.CloseForcedly()
                        Catch ex As Exception

                        End Try
                        Exit Sub
                    End If

                    ' This reconnect also runs after any failed send, because the Catch blocks
                    ' below reset SessionCount to 0 and the session is closed.
                    If SessionCount = 1 Then


                        Try

                            ' Connect and AuthLogin are tried once per session. A failure of
                            ' either, or an exception, ends the loop, but the summary after the
                            ' loop is still logged with the counts reached so far.
                            If MySMTPSettings.Connect("+rpFltdzCqiFXPNtyTOIMw=") Then
                                AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Connected to SMTP server" & vbcrlf)
                                AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - (" & MySMTPSettings.ServerReturn & ")" & vbcrlf)

                                If MyMailSettings.SMTP.UseAuth Then
                                    If MySMTPSettings.AuthLogin() Then
                                        AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - SMTP Auth complete" & vbcrlf)
                                    Else
                                        MyErrorLoadingFile = True
                                        MyErrorMsg = "Error authing to smtp server."
                                        AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Error authing with smtp server (" & MySMTPSettings.AuthError & ")" & vbcrlf)

                                        ' Only an authentication failure closes the socket here; a
                                        ' failed Connect or an exception leaves the loop without
                                        ' closing it.
                                        MySMTPSettings.CloseForcedly()
                                        Exit For
                                    End If


                                End If
                            Else
                                MyErrorLoadingFile = True
                                MyErrorMsg = "Error connecting to smtp server."
                                AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Error connecting to smtp server" & vbcrlf)

                                Exit For
                            End If

                        Catch ex As Exception
                            MyErrorLoadingFile = True
                            MyErrorMsg = "Error connecting to smtp server. (" & ex.Message & ")"
                            AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Error connecting to smtp server" & vbcrlf)

                            Exit For
                        End Try

                    End If

                    ' In bulk mode, recipients accumulate in Bcc and one message goes out per
                    ' batch of ten or at the last recipient. For example, 25 recipients give
                    ' batches of 10, 10 and 5.
                    If MyMailSettings.BulkSending Then
                        totalMails += 1
                        CurrentMail = Person.Email
                        If BatchCount = 1 Then
                            ' Each batch is addressed To the sender, and the real recipients
                            ' appear only in Bcc.
                            MyMail.To = MyMail.From
                        End If
                        ' A display name is used only when at least one name part is non-empty.
                        ' Double quotes are removed so that a name cannot end the quoted display
                        ' name early.
                        If Len(Person.Firstname & Person.Lastname) > 0 Then
                            Person.Lastname = Replace(Person.Lastname, """", "")
                            Person.Firstname = Replace(Person.Firstname, """", "")
                            MyMail.Bcc = MyMail.Bcc & """" & Person.Firstname & " " & Person.Lastname & """ <" & Person.Email & ">; "

                        Else

                            MyMail.Bcc = MyMail.Bcc & "<" & Person.Email & ">; "

                        End If

                        ' The ProcessedCount = TotalMail test flushes a short final batch.
                        If BatchCount = 10 Or ProcessedCount = TotalMail Then

                            If Len(MyMail.Bcc) > 0 Then
                                ' Drops the trailing "; " left by the last appended address.
                                MyMail.Bcc = Strings.Left(MyMail.Bcc, Len(MyMail.Bcc) - 2)
                            End If


                            Try
                                MySMTPSettings.SendMail(MyMail, "b6a3d2460-a8de-47s9a-a09d-add391a911862-")
                                ' The whole batch counts as sent, or failed, together, using
                                ' totalMails.
                                TotalSent += totalMails
                                If MyMailSettings.ExtendedLogfile Then
                                    AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - MailTo: " & MyMail.To & ";" & MyMail.Bcc & " (OK)" & vbcrlf)

                                End If

                            Catch ex As Exception
                                ' Resetting SessionCount makes the block after the send close the
                                ' session and makes the next recipient reconnect.
                                SessionCount = 0
                                TotalFailed += totalMails
                                If MyMailSettings.ExtendedLogfile Then
                                    AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - MailTo: " & MyMail.To & ";" & MyMail.Bcc & " (FAILED)" & vbcrlf)

                                End If

                            End Try
                            ' Cleared after both outcomes so the next batch starts with an empty
                            ' Bcc.
                            MyMail.Bcc = ""
                            totalMails = 0
                            BatchCount = 0
                        End If
                    End If

                    ' In single mode, each recipient gets its own message, addressed directly in
                    ' To.
                    If Not MyMailSettings.BulkSending Then
                        CurrentMail = Person.Email

                        If Len(Person.Firstname & Person.Lastname) > 0 Then
                            Person.Lastname = Replace(Person.Lastname, """", "")
                            Person.Firstname = Replace(Person.Firstname, """", "")
                            MyMail.To = """" & Person.Firstname & " " & Person.Lastname & """ <" & Person.Email & ">"
                        Else
                            MyMail.To = "<" & Person.Email & ">"
                        End If
                        Try
                            MySMTPSettings.SendMail(MyMail, "b6a3d2460-a8de-47s9a-a09d-add391a911862-")
                            TotalSent += 1
                            If MyMailSettings.ExtendedLogfile Then
                                AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - MailTo: " & Person.Email & " (OK)" & vbcrlf)

                            End If

                        Catch ex As Exception
                            SessionCount = 0
                            TotalFailed += 1
                            If MyMailSettings.ExtendedLogfile Then
                                AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - MailTo: " & Person.Email & " (FAILED)" & vbcrlf)
                                AddLogg.Append(ex.Message & vbcrlf)

                            End If

                        End Try
                    End If

                    ' The session is closed after a failure or after the last recipient. A failure
                    ' also leaves SessionCount at 0, so the next recipient reconnects.
                    If SessionCount = 0 Or ProcessedCount = TotalMail Then
                        SessionCount = 0
                        Try
                            MySMTPSettings.Quit()
                            MySMTPSettings.CloseForcedly()
                        Catch ex As Exception
                        End Try
                    End If

                    ' This is the percentage of recipients processed, rounded to a whole number: 3
                    ' of 7 gives 42.857, which rounds to 43. TotalMail is at least 1 here, because
                    ' the loop body runs only when the list has items.
                    Myworker.ReportProgress(Math.Round(ProcessedCount / TotalMail * 100, 0))

                Next
                AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Sending complete" & vbcrlf)
            AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - " & TotalSent & " of " & TotalMail & " messages sent." & vbcrlf)
            AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - " & TotalFailed & " messages failed." & vbcrlf)

            EndTime = Now
            Dim diff As TimeSpan = EndTime.Subtract(StartTime)
            ' Picks a unit so the number stays small. 200 s exceeds 120 and becomes 3 m. 7500 s is
            ' 125 minutes, which is over 60, so it becomes 2 h. A run that formats as 0 is shown
            ' as 1.
            Dim TimeUnit As String = "s"
            Dim TimeUsed As String = diff.TotalSeconds.ToString("0")
            If Int(TimeUsed) > 120 then
                TimeUsed = diff.TotalMinutes.ToString("0")
                TimeUnit = "m"
                If Int(TimeUsed) > 60 Then
                    TimeUsed = diff.TotalHours.ToString("0")
                    TimeUnit = "h"
                End If
            End If
            If Int(TimeUsed) = 0 Then
                TimeUsed = "1"
            End If
            
            AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Time used: " & TimeUsed & TimeUnit & vbcrlf)

            AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - End log" & vbcrlf)
            ElseIf Not MyErrorLoadingFile Then
                ' Reached when PrepareHeader failed.
                MyErrorLoadingFile = True
                MyErrorMsg = "Error encoding header."
                AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Error encoding header" & vbcrlf)

            End If
       
        ' Runs after success and after a stage failure, but not after one of the cancelled exits.
        GC.Collect()
        Catch ex As Exception
            ' Any exception not handled in the steps above ends the run, and its message is shown
            ' as the error.
            MyErrorLoadingFile = True
            MyErrorMsg = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the starting thread after OnWork returns. It writes the totals and one of three
    ''' outcomes: cancelled, failed with MyErrorMsg, or success. It then re-enables OK, clears the
    ''' shared state through ResetSettings and, if the checkbox is ticked, shows the log, which
    ''' ResetSettings does not clear.
    ''' </summary>
    Sub WorkComplete(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Try
            SendingScreen.TextBox1.Text = SendingScreen.TextBox1.Text & SmartNewsletter.myManager.GetString("SendMsg1") & " " & TotalMail & vbcrlf
            SendingScreen.TextBox1.Text = SendingScreen.TextBox1.Text & TotalSent & " " & SmartNewsletter.myManager.GetString("SendMsg2") & " " & TotalFailed & " " & SmartNewsletter.myManager.GetString("SendMsg3") & vbcrlf

            If e.Cancelled Then
                SendingScreen.TextBox1.Text = SendingScreen.TextBox1.Text & SmartNewsletter.myManager.GetString("SendMsg4") & vbcrlf
            Else
                If MyErrorLoadingFile Then
                    SendingScreen.TextBox1.Text = SendingScreen.TextBox1.Text & SmartNewsletter.myManager.GetString("SendMsg5") & vbcrlf
                    SendingScreen.TextBox1.Text = SendingScreen.TextBox1.Text & MyErrorMsg & vbcrlf
                Else
                    SendingScreen.TextBox1.Text = SendingScreen.TextBox1.Text & SmartNewsletter.myManager.GetString("SendMsg6") & vbcrlf
                End If
            End If


            ' The bar is forced to full even after a cancellation or failure.
            SendingScreen.ProgressBar1.Value = 100
            SendingScreen.OK_Button.Enabled = True
            SendingScreen.Cancel_Button.Enabled = False
            ResetSettings()

            If SendingScreen.CheckBox1.Checked Then
                Dim LogForm As New ViewLogg
                LogForm.RichTextBox1.Text = AddLogg.ToString
                Dim result As DialogResult = LogForm.ShowDialog()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Drops the profile, client, message and attachments and zeroes the counters, so a later run
    ''' starts with no error and empty totals. StartTime, EndTime and AddLogg are left as they are.
    ''' </summary>
    Public Sub ResetSettings()
        MyErrorLoadingFile = False
        MyErrorMsg = ""
        MySMTPSettings = Nothing
        MyMailSettings = Nothing
        MyAttachmentCollection = Nothing
        MyMail = Nothing
        TotalSent = 0
        CurrentMail = ""
        TotalMail = 0
        TotalFailed = 0
    End Sub

    ''' <summary>
    ''' Copies the server address and port from the profile into a new SMTPClient. Credentials are
    ''' copied only when UseAuth is set, which matches the AuthLogin call in the send loop. It does
    ''' not connect; OnWork connects once per session.
    ''' </summary>
    Public Sub PrepareServer()
        Try
            Dim smtp_client As New SMTPClient
            With smtp_client
                .RemoteServerAddress = MyMailSettings.SMTP.ServerAddress
                .RemoteServerPort = MyMailSettings.SMTP.ServerPort
                If MyMailSettings.SMTP.UseAuth Then
                    .UserName = MyMailSettings.SMTP.Username
                    .Password = MyMailSettings.SMTP.Password
                End If

            End With
            MySMTPSettings = smtp_client
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh collection of non-inline attachments from the profile's Vedlegg list. It
    ''' stores the collection in MyAttachmentCollection even when it returns False. A missing file
    ''' is skipped and makes the result False. An empty list gives an empty collection and True.
    ''' </summary>
    Public Function PrepareVedlegg() As Boolean
        Dim Result As Boolean = True
        Dim MyAttachments As New EMail.MailAttachmentCollection
        For Each myVedlegg As Vedlegg In MyMailSettings.Vedlegg
            If File.Exists(myVedlegg.FilePath) Then
                Dim myMailattachment As New MailAttachment(myVedlegg.FilePath, myVedlegg.FileName)
                myMailattachment.IsInline = False
                MyAttachments.Add(myMailattachment)
            Else
                Result = False
            End If

        Next
        MyAttachmentCollection = MyAttachments
        Return Result
    End Function

    ''' <summary>
    ''' When AttachImages is set, collects image references from the HTML body, turns local files
    ''' and downloaded http images into inline attachments, and rewrites each reference as a cid:
    ''' link. It returns True on normal completion. An exception falls through the empty Catch to
    ''' the function end, so it returns the Boolean default, False. Without AttachImages it does
    ''' nothing and returns True.
    ''' </summary>
    Public Function PrepareInlineVedlegg() As Boolean
        Try
            Dim Result As Boolean = True
            If MyMailSettings.AttachImages Then
                ' Appending "" turns a Nothing body into an empty string.
                Dim MyBody As String = MyMailSettings.Body & ""

                ' Slots 1 to 100 hold distinct references in the order found. Slot 0 is unused,
                ' and the first empty slot marks the end of the list, so a 101st distinct
                ' reference throws and the function returns False.
                Dim RefToImages(100) As String
                ' The first pattern takes each img tag up to its first >. The second pulls out the
                ' double-quoted src value, and replacing with $2 leaves only the value, so
                ' src="a.png" gives a.png.
                Dim ToImgPattern As New Regex("(\<img.)(.*?)(\>)", RegexOptions.IgnoreCase)
                Dim ToSrcImgPattern As New Regex("(src="")(.*?)("")", RegexOptions.IgnoreCase)
                Dim nr As Integer = 0
                Dim MyMatches As MatchCollection = ToImgPattern.Matches(MyBody)
                For Each Match As Match In MyMatches
                    If Match.Success Then


                        Dim mystr As String = ToSrcImgPattern.Match(Match.Value.ToString).Value

                        mystr = ToSrcImgPattern.Replace(mystr, "$2")
                        Dim Legal As Boolean = True
                        AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Found: " & mystr & vbcrlf)
                        ' A linear scan for a duplicate that stops at the first empty slot.
                        For i As Integer = 1 To UBound(RefToImages)

                            If Len(RefToImages(i)) > 0 Then

                                If RefToImages(i) = mystr Then
                                    Legal = False
                                    Exit For
                                End If

                            Else
                                Exit For

                            End If
                        Next


                        ' An img without a double-quoted src gives no reference, and an empty slot
                        ' would end the scans; the same holds for an empty background below.
                        If Legal And Len(mystr) > 0 Then
                            nr += 1
                            RefToImages(nr) = mystr
                        End If

                    End If

                Next

                ' The second pass collects background attribute values the same way, sharing the
                ' same slots and the same duplicate check.
                ToImgPattern = New Regex("(background="")(.*?)("")", RegexOptions.IgnoreCase)
                MyMatches = ToImgPattern.Matches(MyBody)
                For Each Match As Match In MyMatches
                    If Match.Success Then


                        Dim mystr As String = Match.Value.ToString
                        Dim Legal As Boolean = True

                        mystr = ToImgPattern.Replace(mystr, "$2")
                        AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - Found: " & mystr & vbcrlf)
                        For i As Integer = 1 To UBound(RefToImages)

                            If Len(RefToImages(i)) > 0 Then

                                If RefToImages(i) = mystr Then
                                    Legal = False
                                    Exit For
                                End If

                            Else
                                Exit For

                            End If
                        Next

                        If Legal And Len(mystr) > 0 Then
                            nr += 1
                            RefToImages(nr) = mystr
                        End If

                    End If

                Next


                ' Each reference is handled once, even if it appears several times, because
                ' Replace rewrites every occurrence in the body.
                For i As Integer = 1 To UBound(RefToImages)
                    If Len(RefToImages(i)) <= 0 Then Exit For

                    If IO.File.Exists(Replace(RefToImages(i), "file:///", "")) Then

                        Dim myMailattachment As New MailAttachment(Replace(RefToImages(i), "file:///", ""), Path.GetFileName(Replace(RefToImages(i), "file:///", "")))

                        myMailattachment.IsInline = True
                        ' The slot number is prefixed to the attachment's Content-ID, and the same
                        ' ID is written into the body after cid:.
                        myMailattachment.ContentID = i & myMailattachment.ContentID
                        MyBody = Replace(MyBody, RefToImages(i), "cid:" & myMailattachment.ContentID)
                        MyAttachmentCollection.Add(myMailattachment)

                    ElseIf LCase(Strings.Left(RefToImages(i), Len("http://"))) = "http://" Then

                        Dim ArrWeb As String() = Split(RefToImages(i), "/")
                        Dim ArrDot As String() = Split(RefToImages(i), ".")
                        Dim MyFileExt As String = LCase(ArrDot(UBound(ArrDot)))
                        Dim MyFileName As String = LCase(ArrWeb(UBound(ArrWeb)))

                        If MyFileExt = "jpg" Or MyFileExt = "jpeg" Or MyFileExt = "gif" Or MyFileExt = "png" Then


                            Dim webResponse As Net.HttpWebResponse = Nothing
                            Dim MyFs As FileStream = Nothing
                            Try
                                ' Any failure in this block is caught below. The reference then
                                ' stays unchanged in the body and no attachment is added.
                                Dim webRequest As Net.HttpWebRequest = CType(Net.HttpWebRequest.Create(RefToImages(i)), Net.HttpWebRequest)
                                webResponse = CType(webRequest.GetResponse(), Net.HttpWebResponse)
                                Dim webStream As IO.Stream = webResponse.GetResponseStream()
                                ' The buffer starts at 100001 bytes because the array bound is
                                ' inclusive.
                                Dim area(100000) As Byte
                                Dim read As Integer
                                Dim SpaceLeft As Integer = area.Length()
                                Dim pos As Integer = 0

                                ' Reads until the stream ends; a full buffer is doubled. pos ends
                                ' as the number of bytes held.
                                While SpaceLeft > 0
                                    read = webStream.Read(area, pos, SpaceLeft)
                                    If read = 0 Then
                                        Exit While
                                    End If
                                    pos += read
                                    SpaceLeft -= read
                                    If SpaceLeft = 0 Then
                                        ' Doubles the length while keeping the bytes already read,
                                        ' for example from 100001 to 200002. SpaceLeft becomes the
                                        ' new free tail, so reading resumes at pos.
                                        ReDim Preserve area(2 * area.Length - 1)
                                        SpaceLeft = area.Length - pos
                                    End If
                                End While
                                ' The download is saved in a temp folder beside the executable,
                                ' replacing any earlier file of the same name, so the attachment
                                ' reads a file on disk just as in the local case.
                                If Not Directory.Exists(Application.StartupPath & "\temp") Then
                                    Directory.CreateDirectory(Application.StartupPath & "\temp")
                                End If

                                If File.Exists(Application.StartupPath & "\temp\" & MyFileName) Then

                                    Try
                                        File.Delete(Application.StartupPath & "\temp\" & MyFileName)
                                    Catch ex As Exception

                                    End Try
                                End If

                                MyFs = New FileStream(Application.StartupPath & "\temp\" & MyFileName, FileMode.OpenOrCreate, FileAccess.Write)
                                MyFs.Write(area, 0, pos)

                                webStream.Close()
                                MyFs.Close()

                                Dim myMailattachment As New MailAttachment(Application.StartupPath & "\temp\" & MyFileName, MyFileName)

                                myMailattachment.IsInline = True
                                myMailattachment.ContentID = i & myMailattachment.ContentID
                                MyBody = Replace(MyBody, RefToImages(i), "cid:" & myMailattachment.ContentID)

                                MyAttachmentCollection.Add(myMailattachment)

                            Catch ex As Exception
                                ' Closing the response closes its stream too.
                                If webResponse IsNot Nothing Then webResponse.Close()
                                If MyFs IsNot Nothing Then MyFs.Close()
                            End Try

                        End If

                    End If


                Next

                ' The rewritten body is stored back in the profile, where PrepareBody reads it.
                MyMailSettings.Body = MyBody
            End If

            Return True

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' For HTML bodies longer than 900 characters, re-breaks lines so that none exceeds 900
    ''' characters, which keeps them under the SMTP line limit. It then creates MyMail from the
    ''' profile and encodes the body. Any exception is logged and returns False.
    ''' </summary>
    Public Function PrepareBody() As Boolean
        Dim Result As Boolean = True

        Try
            If MyMailSettings.IsHTML Then

                ' The added CRLF makes the split below end with an empty element, which the UBound
                ' - 1 bound leaves out. Every kept line is written back with CRLF, so bare LF
                ' breaks become CRLF.
                MyMailSettings.Body &= VbCrLf
                Dim BodyText As String = MyMailSettings.Body
                ' A body of 900 characters or fewer is left as it is, bare LFs included.
                If (Len(BodyText) > 900) Then
                    Dim ReturnBodyText As String = ""
                    Dim arr() As String = BodyText.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
                    For i As Integer = 0 To UBound(arr) - 1
                        If (Len(arr(i)) > 900) Then
                            Dim currentLine As String = arr(i)
                            ' part is the index of the last full chunk before the remainder. A
                            ' 2000-character line gives part 1 and chunks 0-899 and 900-1799; j is
                            ' then 2 after the loop, and the last 200 characters follow.
                            Dim part As Integer = Len(currentLine) \ 900 - 1
                            Dim j As Integer
                            For j = 0 To part
                                ReturnBodyText &= currentLine.Substring(900 * j, 900) & vbCrLf
                            Next
                            ReturnBodyText &= currentLine.Substring(900 * j, Len(currentLine) - 900 * j) & vbCrLf

                        Else
                            ReturnBodyText &= arr(i) & vbCrLf
                        End If
                    Next

                    MyMailSettings.Body = ReturnBodyText
                End If
            End If


            ' A new message is created each run. The attachment collection is assigned only when
            ' it is non-empty, and MyAttachmentCollection must already exist from PrepareVedlegg.
            MyMail = New EMail

            If MyAttachmentCollection.Count > 0 Then
                MyMail.Attachments = MyAttachmentCollection
            End If


            With MyMail

                .Priority = MyMailSettings.Priority
                .Body = MyMailSettings.Body
                .IsHtml = MyMailSettings.IsHTML
                .Subject = MyMailSettings.Subject
                .IsBulk = MyMailSettings.BulkSending
            End With


            MyMail.EncodeBody()
        Catch ex As Exception
            AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - " & ex.Message & vbcrlf)
            Result = False
        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Sets From and Reply-To from the profile. With a display name, after its double quotes are
    ''' removed, both become "Name" &lt;address&gt;; with no name, both are the bare address. MyMail
    ''' must already exist from PrepareBody, and any exception is logged and returns False.
    ''' </summary>
    Public Function PrepareHeader() As Boolean
        Dim Result As Boolean = True

        Try
            MyMailSettings.FromName = Replace(MyMailSettings.FromName, """", "")

            If Len(MyMailSettings.FromName) > 0 Then

                With MyMail

                    .ReplyTo = """" & MyMailSettings.FromName & """ <" & MyMailSettings.FromEmail & ">"
                    .Priority = MyMailSettings.Priority
                    .From = """" & MyMailSettings.FromName & """ <" & MyMailSettings.FromEmail & ">"
                End With
            Else

                With MyMail

                    .ReplyTo = MyMailSettings.FromEmail
                    .Priority = MyMailSettings.Priority
                    .From = MyMailSettings.FromEmail
                End With
            End If
        Catch ex As Exception
            AddLogg.Append(Date.Now.ToString("HH:mm:ss") & " - " & ex.Message & vbcrlf)
            Result = False
        End Try

        Return Result

    End Function

End Module
