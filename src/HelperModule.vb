Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports System.Threading.Thread

''' <summary>
''' Loads a saved newsletter profile in the background. Main wires a BackgroundWorker to the three
''' handlers and starts it. OnWork extracts the profile XML from the archive named by
''' SmartNewsletter.FilePAth into a temp folder and fills a fresh SmartNewsletter.MyProfile.
''' WorkComplete then logs the result on the loading screen and rebinds the grid. The module fields
''' carry state from worker to completion handler: TempFilePath for cleanup, and ErrorLoadingFile
''' with ErrorMsg, where each failure overwrites the message so only the last code is shown.
''' FilePAth must be set before Main and is cleared when loading ends.
''' </summary>
Module HelperModule
    Public worker As ComponentModel.BackgroundWorker
    Public ErrorMsg As String
    Public HoldEm As String
    Public TempFilePath As String
    Public ErrorLoadingFile As Boolean = False
    Public Sub Main()
        Try
            ' A new worker is built on every call, and OnWork polls this field's
            ' CancellationPending, so the field must still point at the running instance.
            worker = New ComponentModel.BackgroundWorker
            AddHandler worker.DoWork, AddressOf OnWork
            worker.WorkerReportsProgress = True
            AddHandler worker.ProgressChanged, AddressOf ProgressChanged
            AddHandler worker.RunWorkerCompleted, AddressOf WorkComplete
            worker.WorkerSupportsCancellation = True
            SmartNewsletter.LoadingScreen.Timer1.Enabled = True

            worker.RunWorkerAsync()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        Try
            ' A percentage outside the bar's range makes Value throw; the exception is discarded
            ' rather than ending the handler with an error.
            SmartNewsletter.LoadingScreen.ProgressBar1.Value = e.ProgressPercentage
        Catch ex As Exception

        End Try
    End Sub
    Public Sub OnWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Replacing the profile first means no field from a previously loaded profile survives,
        ' even when parsing stops part way.
        SmartNewsletter.MyProfile = Nothing
        SmartNewsletter.MyProfile = New Profile()
        Try
            ' Slashes become backslashes so the last piece is the file name either way. For
            ' example, "C:/docs/news.zip" gives "news.zip" and a temp path of
            ' StartupPath\temp\news.zip. The archive entry must carry that same name, as SaveFile
            ' writes it, for Unzip's filter to find it.
            Dim PathArray() As String = Split(Replace(SmartNewsletter.FilePAth, "/", "\"), "\")
            TempFilePath = Application.StartupPath & "\temp\" & PathArray(UBound(PathArray))
            If Not System.IO.Directory.Exists(Application.StartupPath & "\temp") Then
                System.IO.Directory.CreateDirectory(Application.StartupPath & "\temp")
            End If
            ' A stale copy from an earlier run is removed before extraction; if that fails, code
            ' 005 is recorded but loading goes on.
            If File.Exists(TempFilePath) Then
                Try
                    File.Delete(TempFilePath)
                Catch ex As Exception
                    ErrorLoadingFile = True
                    ErrorMsg = "Errorcode: 005 "
                End Try
            End If
            ZipUtils.Unzip(SmartNewsletter.FilePAth, TempFilePath)

            Dim xmlDoc As XML.XmlDocument
            xmlDoc = New XML.XmlDocument
            ' With no resolver, loading fetches no external DTDs or entities referenced by the
            ' file.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(TempFilePath)

            Dim settings As XML.XmlNodeList
            Dim setting As XML.XmlNode
            Dim smtpserver As XML.XmlNodeList
            Dim users As XML.XmlNodeList
            Dim attachments As XML.XmlNodeList
            Dim smtpnode As XML.XmlNode
            Dim resiver As XML.XmlNode
            Dim attachment As XML.XmlNode

            settings = xmlDoc.SelectNodes("/profile/settings")
            Try

                ' Children are read by position, not name, in the order SaveFile writes them: 0
                ' name through 11 body, then 12 smtp, 13 users, 14 attachments. A missing child or
                ' boolean text other than True/False throws and records code 002, leaving later
                ' fields at their defaults. If several settings elements exist, the last one wins.
                For Each setting In settings
                    If worker.CancellationPending Then
                        e.Cancel = True
                        Exit For
                    End If

                    Dim ProfileName = setting.ChildNodes.Item(0).InnerText
                    SmartNewsletter.MyProfile.ProfileName = ProfileName
                    Dim Subject As String = setting.ChildNodes.Item(1).InnerText
                    SmartNewsletter.MyProfile.Subject = Subject
                    Dim IsHTML As String = setting.ChildNodes.Item(2).InnerText
                    SmartNewsletter.MyProfile.IsHTML = Boolean.Parse(IsHTML)
                    Dim FromName As String = setting.ChildNodes.Item(3).InnerText
                    SmartNewsletter.MyProfile.FromName = FromName
                    Dim FromEmail As String = setting.ChildNodes.Item(4).InnerText
                    SmartNewsletter.MyProfile.FromEmail = FromEmail
                    Dim AttachImages = setting.ChildNodes.Item(5).InnerText
                    SmartNewsletter.MyProfile.AttachImages = Boolean.Parse(AttachImages)
                    Dim ExtendedLogfile = setting.ChildNodes.Item(6).InnerText
                    SmartNewsletter.MyProfile.ExtendedLogfile = Boolean.Parse(ExtendedLogfile)
                    Dim BulkSending = setting.ChildNodes.Item(7).InnerText
                    SmartNewsletter.MyProfile.BulkSending = Boolean.Parse(BulkSending)
                    Dim Priority = setting.ChildNodes.Item(8).InnerText
                    ' Priority is saved as its enum name, such as "High", so it is compared in
                    ' lower case; any other text falls back to Normal.
                    Select Case LCase(Priority)
                        Case "low"
                            SmartNewsletter.MyProfile.Priority = Profile.EmailPriority.Low
                        Case "normal"
                            SmartNewsletter.MyProfile.Priority = Profile.EmailPriority.Normal
                        Case "high"
                            SmartNewsletter.MyProfile.Priority = Profile.EmailPriority.High
                        Case Else
                            SmartNewsletter.MyProfile.Priority = Profile.EmailPriority.Normal
                    End Select
                    Dim DisableHTMLEditor = setting.ChildNodes.Item(9).InnerText
                    SmartNewsletter.MyProfile.DisableHTMLEditor = Boolean.Parse(DisableHTMLEditor)
                    Dim LowLatencyNetwork = setting.ChildNodes.Item(10).InnerText
                    SmartNewsletter.MyProfile.LowLatencyNetwork = Boolean.Parse(LowLatencyNetwork)
                    Dim Body = setting.ChildNodes.Item(11).InnerText
                    SmartNewsletter.MyProfile.Body = Body
                    smtpserver = setting.ChildNodes.Item(12).ChildNodes
                    users = setting.ChildNodes.Item(13).ChildNodes
                    attachments = setting.ChildNodes.Item(14).ChildNodes
                Next
            Catch ex As Exception
                ErrorLoadingFile = True
                ErrorMsg = "Errorcode: 002"
            End Try


            Dim mysmtp As SMTPSettings
            ' The default SMTP object is attached before the loop so the profile has one even when
            ' the smtp element is empty. Each smtpsettings node overwrites the same object, so the
            ' last one wins. A non-numeric port records code 003 but keeps the address already
            ' set.
            mysmtp = New SMTPSettings("", 0, False, "", "")
            SmartNewsletter.MyProfile.SMTP = mysmtp
            For Each smtpnode In smtpserver
                Try
                    If worker.CancellationPending Then
                        e.Cancel = True
                        Exit For
                    End If

                    mysmtp.ServerAddress = smtpnode.ChildNodes.Item(0).InnerText
                    mysmtp.ServerPort = Integer.Parse(smtpnode.ChildNodes.Item(1).InnerText)
                    mysmtp.UseAuth = Boolean.Parse(smtpnode.ChildNodes.Item(2).InnerText)
                    mysmtp.Username = smtpnode.ChildNodes.Item(3).InnerText
                    mysmtp.Password = smtpnode.ChildNodes.Item(4).InnerText
                Catch ex As Exception
                    ErrorLoadingFile = True
                    ErrorMsg = "Errorcode: 003"
                End Try
            Next
            SmartNewsletter.MyProfile.SMTP = mysmtp
            ' A recipient that fails to read is skipped with code 004, while the rest are still
            ' added.
            For Each resiver In users
                Try
                    If worker.CancellationPending Then
                        e.Cancel = True
                        Exit For
                    End If
                    Dim myperson As New Person
                    With myperson
                        .Firstname = resiver.ChildNodes.Item(0).InnerText
                        .Lastname = resiver.ChildNodes.Item(1).InnerText
                        .Email = resiver.ChildNodes.Item(2).InnerText
                    End With
                    SmartNewsletter.MyProfile.Recivers.Add(myperson)
                    myperson = Nothing
                Catch ex As Exception
                    ErrorLoadingFile = True
                    ErrorMsg = "Errorcode: 004"
                End Try
            Next
            For Each attachment In attachments
                Try
                    If worker.CancellationPending Then
                        e.Cancel = True
                        Exit For
                    End If
                    ' The second child (filepath in saved files) goes to the constructor first,
                    ' and the filename second; a failing attachment is skipped with code 007.
                    Dim myattachment As New Vedlegg(attachment.ChildNodes.Item(1).InnerText, attachment.ChildNodes.Item(0).InnerText)
                    SmartNewsletter.MyProfile.Vedlegg.Add(myattachment)
                Catch ex As Exception
                    ErrorLoadingFile = True
                    ErrorMsg = "Errorcode: 007"
                End Try
            Next
            Try
                ' A failure deleting the temp copy also records code 007, the same code as a bad
                ' attachment.
                File.Delete(TempFilePath)
            Catch ex As Exception
                ErrorLoadingFile = True
                ErrorMsg = "Errorcode: 007 "
            End Try
            Try
                setting = Nothing
                settings = Nothing
                smtpnode = Nothing
                resiver = Nothing
                smtpserver = Nothing
                users = Nothing
                mysmtp = Nothing
                xmlDoc = Nothing
                TempFilePath = Nothing
                PathArray = Nothing
            Catch ex As Exception
                ErrorLoadingFile = True
                ErrorMsg = "Errorcode: 009 "
            End Try
        Catch ex As Exception
            ' Anything not caught by an inner block, such as a missing archive or malformed XML,
            ' lands here as code 001 with the exception's message appended.
            ErrorLoadingFile = True
            ErrorMsg = "Errorcode: 001 " & ex.Message()
        End Try
    End Sub

    ''' <summary>
    ''' A cancelled load deletes the temp file and blanks the profile without stopping the timer or
    ''' changing the buttons. Otherwise a failed load is logged and replaced by a blank profile, a
    ''' successful one logs its name, and the loading screen is finished.
    ''' </summary>
    Public Sub WorkComplete(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If e.Cancelled = True Then
            Try
                File.Delete(TempFilePath)
            Catch Exp As Exception

            End Try
            SmartNewsletter.BlankProfile()
        Else
            If ErrorLoadingFile = True Then
                Try
                    File.Delete(TempFilePath)
                Catch Exp As Exception

                End Try
                ' The "Errorcode:" prefix is swapped for the text myManager returns for
                ' LoadErrorCode, so "Errorcode: 004" keeps its " 004" behind the new text.
                ErrorMsg = Replace(ErrorMsg, "Errorcode:", SmartNewsletter.myManager.GetString("LoadErrorCode"))
                SmartNewsletter.LoadingScreen.TextBox1.Text &= Now() & " - " & SmartNewsletter.myManager.GetString("LoadFailed") & vbCrLf
                SmartNewsletter.LoadingScreen.TextBox1.Text &= Now() & " - " & ErrorMsg & vbCrLf
                SmartNewsletter.BlankProfile()
                SmartNewsletter.LoadingScreen.TextBox1.Text &= Now() & " - " & SmartNewsletter.myManager.GetString("LoadRestored") & vbCrLf
            Else
                SmartNewsletter.LoadingScreen.TextBox1.Text &= Now() & " - " & SmartNewsletter.myManager.GetString("LoadOK") & vbCrLf
                SmartNewsletter.LoadingScreen.TextBox1.Text &= Now() & " - " & SmartNewsletter.myManager.GetString("LoadProfile") & " " & SmartNewsletter.MyProfile.ProfileName & vbCrLf
            End If
            ' Clearing DataSource first makes the grid rebind even when the recipient list is the
            ' same object as before.
            With SmartNewsletter.DataGridView1
                .DataSource = Nothing
                .DataSource = SmartNewsletter.MyProfile.Recivers
            End With
            SmartNewsletter.DisplayProfile()
            SmartNewsletter.LoadingScreen.Timer1.Enabled = False
            SmartNewsletter.LoadingScreen.ProgressBar1.Value = 100
            SmartNewsletter.LoadingScreen.OK_Button.Enabled = True
            SmartNewsletter.LoadingScreen.Cancel_Button.Enabled = False
        End If
        ' These resets run on every path, including cancellation, so the next load starts with no
        ' leftover error, temp path or file path.
        ErrorMsg = ""
        TempFilePath = ""
        ErrorLoadingFile = False
        SmartNewsletter.FilePAth = ""
        GC.Collect()
        With SmartNewsletter.DataGridView1
            .Enabled = True
            .Visible = True
        End With
    End Sub


End Module
