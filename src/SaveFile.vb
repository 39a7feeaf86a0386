Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports System.Threading.Thread
Imports System.Resources

''' <summary>
''' Saves SmartNewsletter.MyProfile to the file named by SmartNewsletter.FilePAth in the background.
''' Main starts a BackgroundWorker. OnWork writes the profile as XML to a temp file named after the
''' target, then zips that temp file into the target. WorkComplete logs the outcome on the loading
''' screen. The element order written here is the positional order HelperModule.OnWork reads back,
''' so both must change together. Errors set ErrorLoadingFile and ErrorMsg for WorkComplete, which
''' clears them and FilePAth afterwards.
''' </summary>
Module SaveFile
    Public worker As ComponentModel.BackgroundWorker
    Public ErrorMsg As String
    Public ErrorLoadingFile As Boolean = False
    Public Sub Main()
        worker = New ComponentModel.BackgroundWorker
        AddHandler worker.DoWork, AddressOf OnWork
        worker.WorkerReportsProgress = True
        AddHandler worker.ProgressChanged, AddressOf ProgressChanged
        AddHandler worker.RunWorkerCompleted, AddressOf WorkComplete
        worker.WorkerSupportsCancellation = True
        SmartNewsletter.LoadingScreen.Timer1.Enabled = True

        worker.RunWorkerAsync()
    End Sub

    Public Sub ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        Try
            SmartNewsletter.LoadingScreen.ProgressBar1.Value = e.ProgressPercentage
        Catch ex As Exception

        End Try
    End Sub
    Public Sub OnWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            Dim PathArray() As String = Split(Replace(SmartNewsletter.FilePAth, "/", "\"), "\")
            ' The temp file takes the target's own name, for example news.zip for
            ' "C:\docs\news.zip", because ZipUtils stores it in the archive under that name and
            ' the loader extracts the entry by it.
            Dim TempFilePath As String = Application.StartupPath & "\temp\" & PathArray(UBound(PathArray))
            If Not System.IO.Directory.Exists(Application.StartupPath & "\temp") Then
                System.IO.Directory.CreateDirectory(Application.StartupPath & "\temp")
            End If
            If File.Exists(TempFilePath) Then
                File.Delete(TempFilePath)
            End If
            ' StreamWriter writes UTF-8 by default, matching the encoding declared in the header.
            Dim sw As StreamWriter = New StreamWriter(TempFilePath)
            Dim tempstring As String = "<?xml version=""1.0"" encoding=""utf-8"" ?>" & vbCrLf
            tempstring = tempstring & "<profile>" & vbCrLf
            tempstring = tempstring & "<settings>" & vbCrLf

            ' Each value is wrapped in CDATA so markup characters in text need no escaping.
            ' Booleans are written with ToString as True or False for Boolean.Parse on load, and
            ' Priority as its enum name.
            tempstring = tempstring & "<name><![CDATA[" & SmartNewsletter.MyProfile.ProfileName & "]]></name>" & vbCrLf
            tempstring = tempstring & "<subject><![CDATA[" & SmartNewsletter.MyProfile.Subject & "]]></subject>" & vbCrLf
            tempstring = tempstring & "<ishtml><![CDATA[" & SmartNewsletter.MyProfile.IsHTML.ToString & "]]></ishtml>" & vbCrLf
            tempstring = tempstring & "<fromname><![CDATA[" & SmartNewsletter.MyProfile.FromName & "]]></fromname>" & vbCrLf
            tempstring = tempstring & "<fromemail><![CDATA[" & SmartNewsletter.MyProfile.FromEmail & "]]></fromemail>" & vbCrLf
            tempstring = tempstring & "<attachimages><![CDATA[" & SmartNewsletter.MyProfile.AttachImages.ToString & "]]></attachimages>" & vbCrLf
            tempstring = tempstring & "<extendedlog><![CDATA[" & SmartNewsletter.MyProfile.ExtendedLogfile.ToString & "]]></extendedlog>" & vbCrLf
            tempstring = tempstring & "<bulksending><![CDATA[" & SmartNewsletter.MyProfile.BulkSending.ToString & "]]></bulksending>" & vbCrLf
            tempstring = tempstring & "<priority><![CDATA[" & SmartNewsletter.MyProfile.Priority.ToString & "]]></priority>" & vbCrLf
            tempstring = tempstring & "<htmleditor><![CDATA[" & SmartNewsletter.MyProfile.DisableHTMLEditor.ToString & "]]></htmleditor>" & vbCrLf
            tempstring = tempstring & "<latency><![CDATA[" & SmartNewsletter.MyProfile.LowLatencyNetwork.ToString & "]]></latency>" & vbCrLf

            tempstring = tempstring & "<body><![CDATA[" & SmartNewsletter.MyProfile.Body & "]]></body>" & vbCrLf

            tempstring = tempstring & "<smtp>" & vbCrLf
            tempstring = tempstring & "<smtpsettings>" & vbCrLf
            tempstring = tempstring & "<server><![CDATA[" & SmartNewsletter.MyProfile.SMTP.ServerAddress & "]]></server>" & vbCrLf
            tempstring = tempstring & "<port><![CDATA[" & SmartNewsletter.MyProfile.SMTP.ServerPort.ToString & "]]></port>" & vbCrLf
            tempstring = tempstring & "<auth><![CDATA[" & SmartNewsletter.MyProfile.SMTP.UseAuth.ToString & "]]></auth>" & vbCrLf
            tempstring = tempstring & "<username><![CDATA[" & SmartNewsletter.MyProfile.SMTP.Username & "]]></username>" & vbCrLf
            tempstring = tempstring & "<password><![CDATA[" & SmartNewsletter.MyProfile.SMTP.Password & "]]></password>" & vbCrLf

            tempstring = tempstring & "</smtpsettings>" & vbCrLf
            tempstring = tempstring & "</smtp>" & vbCrLf
            'Write top
            tempstring = tempstring & "<users>" & vbCrLf
            sw.Write(tempstring)

            ' Recipients are written in batches of two to keep the string short. With five
            ' recipients, the writer is called after the second and fourth, and the fifth is
            ' flushed after the loop. After every 60 recipients the thread sleeps one millisecond;
            ' pcount starts at the Integer default of zero.
            Dim counter As Integer = 0
            Dim pcount As Integer
            tempstring = ""
            For Each reciver As Person In SmartNewsletter.MyProfile.Recivers
                pcount = pcount + 1
                counter = counter + 1
                ' Cancelling stops the recipient loop, but the closing tags are still written
                ' before the file is discarded.
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit For
                End If
                tempstring = tempstring & "<user>" & _
                "<firstname><![CDATA[" & reciver.Firstname & "]]></firstname>" & _
                "<lastname><![CDATA[" & reciver.Lastname & "]]></lastname>" & _
                "<email><![CDATA[" & reciver.Email & "]]></email>" & _
                "</user>"
                If counter = 2 Then
                    'Write Users
                    counter = 0
                    sw.Write(tempstring)
                    tempstring = ""
                End If
                If pcount = 60 Then
                    pcount = 0
                    Sleep(1)
                End If
            Next
            If Len(tempstring) > 0 Then
                sw.Write(tempstring)
            End If

            tempstring = ""
            'Write bottom
            tempstring = tempstring & "</users>" & vbCrLf
            tempstring = tempstring & "<attachments>" & vbCrLf
            For Each attachment As Vedlegg In SmartNewsletter.MyProfile.Vedlegg
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit For
                End If
                tempstring = tempstring & "<attachment>" & vbCrLf
                tempstring = tempstring & "<filename><![CDATA[" & attachment.FileName & "]]></filename>" & vbCrLf
                tempstring = tempstring & "<filepath><![CDATA[" & attachment.FilePath & "]]></filepath>" & vbCrLf
                tempstring = tempstring & "</attachment>" & vbCrLf
            Next
            tempstring = tempstring & "</attachments>" & vbCrLf
            tempstring = tempstring & "</settings>" & vbCrLf
            tempstring = tempstring & "</profile>" & vbCrLf
            sw.Write(tempstring)
            ' The writer must be closed before zipping so all text is on disk and the file is not
            ' held open.
            sw.Close()
            ' A cancelled save leaves the profile file as it was.
            If Not e.Cancel Then ZipUtils.FastZip(TempFilePath, SmartNewsletter.FilePAth)
            Try
                ' A failed delete is ignored; the next save removes any stale copy before writing.
                File.Delete(TempFilePath)
            Catch Exp As Exception

            End Try

        Catch ex As Exception
            ' Any failure, including in the zip step, is reported as code 001 without the
            ' exception's text.
            ErrorLoadingFile = True
            ErrorMsg = "Errorcode: 001"
        End Try
    End Sub

    ''' <summary>
    ''' A cancelled save only resets state. Otherwise the log gets either the SaveStart text and the
    ''' error, or FileSaved and the profile name. The timer is then stopped, the bar set to 100 and
    ''' only OK left enabled.
    ''' </summary>
    Public Sub WorkComplete(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If e.Cancelled = True Then

        Else
            If ErrorLoadingFile = True Then
                ErrorMsg = Replace(ErrorMsg, "Errorcode:", SmartNewsletter.myManager.GetString("LoadErrorCode"))
                SmartNewsletter.LoadingScreen.TextBox1.Text &= Now() & " - " & SmartNewsletter.myManager.GetString("SaveStart") & vbCrLf
                SmartNewsletter.LoadingScreen.TextBox1.Text &= Now() & " - " & ErrorMsg & vbCrLf
            Else
                SmartNewsletter.LoadingScreen.TextBox1.Text &= Now() & " - " & SmartNewsletter.myManager.GetString("FileSaved") & vbCrLf
                SmartNewsletter.LoadingScreen.TextBox1.Text &= Now() & " - " & SmartNewsletter.myManager.GetString("LoadProfile") & " " & SmartNewsletter.MyProfile.ProfileName & vbCrLf
            End If
            SmartNewsletter.LoadingScreen.Timer1.Enabled = False
            SmartNewsletter.LoadingScreen.ProgressBar1.Value = 100
            SmartNewsletter.LoadingScreen.OK_Button.Enabled = True
            SmartNewsletter.LoadingScreen.Cancel_Button.Enabled = False
        End If
        ' These resets run after every outcome, so FilePAth must be set again before the next
        ' save.
        ErrorLoadingFile = False
        ErrorMsg = ""
        SmartNewsletter.FilePAth = ""
        With SmartNewsletter.DataGridView1
            .Enabled = True
            .Visible = True
        End With
    End Sub
End Module
