' Tests the profile's SMTP server with a short conversation on a background worker: connect, read
' the greeting, send helo, read the reply, send quit, read the reply. Each step appends a
' timestamped localized line to the shared OutputData transcript, with server text passed through
' ReplaceToText, and Main clears that transcript. Each step also reports a percentage, which
' ProgressChanged puts on the TestConnection progress bar. Every exception is caught inside OnWork
' and logged with its message, so WorkComplete only tells cancelled runs from finished ones before
' re-enabling the dialog's buttons.
Imports System.Net.Sockets
Module SMTPService
    Public ErrorLoadingFile As Boolean = False
    Public worker As System.ComponentModel.BackgroundWorker
    Public ErrorMsg As String
    ''' <summary>
    ''' The worker thread writes to this field, and it grows through one test until Main empties it
    ''' again.
    ''' </summary>
    Public OutputData As String


    Public Sub Main()
        worker = New System.ComponentModel.BackgroundWorker
        AddHandler worker.DoWork, AddressOf OnWork
        worker.WorkerReportsProgress = True
        AddHandler worker.ProgressChanged, AddressOf ProgressChanged
        AddHandler worker.RunWorkerCompleted, AddressOf WorkComplete
        worker.WorkerSupportsCancellation = True

        ' Across a full test the bar moves through 2, 10, 30, 40, 60, 80, 90 and 100.
        SmartNewsletter.TestConnection.ProgressBar1.Value = 2
        SmartNewsletter.TestConnection.OK_Button.Enabled = False
        SmartNewsletter.TestConnection.Cancel_Button.Enabled = True
        OutputData = ""

        worker.RunWorkerAsync()

    End Sub

    Public Sub ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        SmartNewsletter.TestConnection.ProgressBar1.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Keeps only digits, letters (including æ, ø and å), comma, period, hyphen, underscore,
    ''' backslash and space, compared case-insensitively. Everything else is dropped, including CR,
    ''' LF, colons, angle brackets and the NUL characters from unfilled read buffers. Example: "220
    ''' mail.host.dk ESMTP" &amp; vbCrLf followed by NULs becomes "220 mail.host.dk ESMTP".
    ''' </summary>
    Public Function ReplaceToText(ByVal gString As String) As String
        Dim MyString As String = gString
        Dim AllowChar As String
        Dim ReturnString As String
        Dim x As Integer
        AllowChar = "1234567890qwertyuiopåæølkjhgfdsazxcvbnm,.-_\ QWERTYUIOPÅÆØLKJHGFDSAZXCVBNM"
        ReturnString = ""
        For x = 0 To Len(MyString)
            Try
                If InStr(AllowChar, MyString.Substring(x, 1), CompareMethod.Text) > 0 Then ReturnString += MyString.Substring(x, 1)
            Catch exi As Exception
            End Try
        Next x
        Return ReturnString
    End Function

    Public Sub OnWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim Socket As TcpClient = Nothing
        Try

            Dim myStream As NetworkStream, TestStr As String = "bæver"
            OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestStart") & vbNewLine
            OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestTimeout") & vbNewLine
            ' The constructor resolves the host and connects synchronously, so an unknown host or
            ' a refused port throws and is logged by the Catch with its message.
            Socket = New TcpClient(SmartNewsletter.MyProfile.SMTP.ServerAddress, SmartNewsletter.MyProfile.SMTP.ServerPort)
            OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestConnect") & vbNewLine
            worker.ReportProgress(10)
            Threading.Thread.Sleep(100)
            myStream = Socket.GetStream
            ' A read that waits longer than 5 seconds throws an IOException, which ends the test
            ' through the Catch.
            myStream.ReadTimeout = 5000
            If worker.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            If myStream.CanWrite And myStream.CanRead Then
                Threading.Thread.Sleep(100)
                ' VB array bounds are upper indexes, so this buffer holds ReceiveBufferSize + 1
                ' bytes. Read fills it from the start and leaves the rest zero. The returned count
                ' is not used, so the whole buffer is decoded and ReplaceToText removes the zeros.
                Dim buffer(Socket.ReceiveBufferSize) As Byte
                myStream.Read(buffer, 0, Socket.ReceiveBufferSize)
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If

                TestStr = System.Text.Encoding.ASCII.GetString(buffer)
                Dim SplitText() As String
                OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestResponse") & " " & ReplaceToText(TestStr) & vbNewLine

                Dim testMe As String = SMTPService.ReplaceToText(TestStr)

                ' The second word of the filtered greeting becomes the helo argument: "220
                ' mail.host.dk ESMTP" gives "mail.host.dk". If the greeting has no space, helo is
                ' sent with no argument.
                SplitText = Split(testMe, " ")

                If UBound(SplitText) >= 1 Then
                    OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestRequest") & " helo " & SplitText(1) & vbNewLine
                    worker.ReportProgress(30)
                    If worker.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If
                    Dim outbytes As Byte()
                    ' vbNewLine supplies the CR LF line ending that SMTP commands need.
                    outbytes = System.Text.Encoding.ASCII.GetBytes("helo " & SplitText(1) & vbNewLine)
                    myStream.Write(outbytes, 0, outbytes.Length)
                Else
                    OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestRequest") & " helo " & vbNewLine
                    worker.ReportProgress(30)
                    If worker.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If
                    Dim outbytes As Byte()
                    outbytes = System.Text.Encoding.ASCII.GetBytes("helo " & vbNewLine)
                    myStream.Write(outbytes, 0, outbytes.Length)
                End If

                ' Each Read returns as soon as any bytes are available, so a reply that arrives in
                ' several packets may be logged only in part. The pauses before the reads leave
                ' time for more of it to arrive.
                Threading.Thread.Sleep(100)
                worker.ReportProgress(40)
                Dim buffer2(Socket.ReceiveBufferSize) As Byte
                myStream.Read(buffer2, 0, Socket.ReceiveBufferSize)
                Threading.Thread.Sleep(100)
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
                TestStr = System.Text.Encoding.ASCII.GetString(buffer2)
                worker.ReportProgress(60)
                OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestResponse") & " " & ReplaceToText(TestStr) & vbNewLine
                OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestRequest") & " quit " & vbNewLine
                Dim outbytes2 As Byte()
                outbytes2 = System.Text.Encoding.ASCII.GetBytes("quit " & vbNewLine)
                ' quit ends the session, and the server's closing reply is read next.
                myStream.Write(outbytes2, 0, outbytes2.Length)
                Threading.Thread.Sleep(100)
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
                worker.ReportProgress(80)
                Dim buffer3(Socket.ReceiveBufferSize) As Byte
                myStream.Read(buffer3, 0, Socket.ReceiveBufferSize)
                Threading.Thread.Sleep(100)
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
                TestStr = System.Text.Encoding.ASCII.GetString(buffer3)
                OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestResponse") & " " & ReplaceToText(TestStr) & vbNewLine
                worker.ReportProgress(90)

                ' The test is logged as passed once all three exchanges are done; reply codes are
                ' not compared, so a server that answers with an error code still reaches this
                ' line.
                OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestOK") & vbNewLine

                Socket.Close()
                worker.ReportProgress(100)
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
            ElseIf Not myStream.CanRead Then
                OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestRead") & vbNewLine
                OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestFailed") & vbNewLine
                Socket.Close()
                worker.ReportProgress(100)
            ElseIf Not myStream.CanWrite Then
                OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestWrite") & vbNewLine
                OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestFailed") & vbNewLine
                Socket.Close()
                worker.ReportProgress(100)
            End If

        Catch ex As Exception
            ' Connection, timeout and socket errors all end here, and the exception is not
            ' rethrown, so the worker completes normally.
            OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestFailed") & vbNewLine
            OutputData &= Date.Now.ToShortTimeString & " (" & ex.Message & ")" & vbNewLine
        Finally
            ' Also closes the connection after a cancel or a failed read or write.
            If Socket IsNot Nothing Then Socket.Close()
        End Try

    End Sub

    Public Sub WorkComplete(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)


        ' Only a cancel caught at one of OnWork's checkpoints sets Cancelled. A run that failed
        ' through the Catch also logs the complete line here, after its failure lines.
        If e.Cancelled Then
            OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestAbort") & vbNewLine
        Else
            OutputData &= Date.Now.ToShortTimeString & " " & SmartNewsletter.myManager.GetString("SmtpTestComplete") & vbNewLine
        End If

        SmartNewsletter.TestConnection.RunTimer = False
        SmartNewsletter.TestConnection.OK_Button.Enabled = True
        SmartNewsletter.TestConnection.Cancel_Button.Enabled = False

        SmartNewsletter.TestConnection.Text = SmartNewsletter.myManager.GetString("SmtpTestComplete")

    End Sub

End Module
