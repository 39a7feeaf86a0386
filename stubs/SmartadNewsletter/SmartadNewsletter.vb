' Stand-in for the SMTP library SmartadNewsletter, which can't be had here. Written from its one
' caller, NewsletterSender: only the members it uses. The SMTP dialogue runs over a plain
' TcpClient; the MIME message is built by the MimeKit package. The key arguments that the caller
' passes are accepted as they are and not used.

''' <summary>
''' One SMTP session: Connect, optionally AuthLogin, any number of SendMail, then Quit and
''' CloseForcedly. A reply that refuses a step makes SendMail throw with the reply as message.
''' </summary>
Public Class SMTPClient

    Private Const TimeoutMs As Integer = 30000
    Private Client As TcpClient
    Private Stream As NetworkStream
    Private Reader As StreamReader

    Public Property RemoteServerAddress As String
    Public Property RemoteServerPort As Integer = 25
    Public Property UserName As String
    Public Property Password As String
    ''' <summary>The server's greeting, or its refusal of EHLO and HELO.</summary>
    Public Property ServerReturn As String
    ''' <summary>The reply that refused AUTH LOGIN.</summary>
    Public Property AuthError As String

    ''' <summary>
    ''' Opens the session and greets the server. Returns False when the greeting is not 220 or both
    ''' EHLO and HELO are refused; a failed or timed-out connection throws.
    ''' </summary>
    Public Function Connect(ByVal key As String) As Boolean
        CloseForcedly()
        Client = New TcpClient With {.ReceiveTimeout = TimeoutMs, .SendTimeout = TimeoutMs}
        Dim pending As IAsyncResult = Client.BeginConnect(RemoteServerAddress, RemoteServerPort, Nothing, Nothing)
        If Not pending.AsyncWaitHandle.WaitOne(TimeoutMs) Then
            CloseForcedly()
            Throw New TimeoutException("No answer from " & RemoteServerAddress & ":" & RemoteServerPort)
        End If
        Client.EndConnect(pending)
        Stream = Client.GetStream()
        Reader = New StreamReader(Stream, Encoding.UTF8)

        ServerReturn = ReadReply()
        If ReplyCode(ServerReturn) <> 220 Then Return False
        Dim hello As String = SendCommand("EHLO " & Dns.GetHostName())
        If ReplyCode(hello) <> 250 Then hello = SendCommand("HELO " & Dns.GetHostName())
        If ReplyCode(hello) <> 250 Then
            ServerReturn = hello
            Return False
        End If
        Return True
    End Function

    ''' <summary>AUTH LOGIN with UserName and Password. True on 235.</summary>
    Public Function AuthLogin() As Boolean
        Dim reply As String = SendCommand("AUTH LOGIN")
        If ReplyCode(reply) = 334 Then reply = SendCommand(Convert.ToBase64String(Encoding.UTF8.GetBytes(UserName & "")))
        If ReplyCode(reply) = 334 Then reply = SendCommand(Convert.ToBase64String(Encoding.UTF8.GetBytes(Password & "")))
        If ReplyCode(reply) = 235 Then Return True
        AuthError = reply
        Return False
    End Function

    ''' <summary>
    ''' Sends one message to every To and Bcc address. The envelope sender is the first From
    ''' address. Bcc addresses get RCPT TO only, never a header.
    ''' </summary>
    Public Sub SendMail(ByVal mail As EMail, ByVal key As String)
        Dim message As MimeMessage = mail.BuildMessage()
        Dim recipients As New List(Of MailboxAddress)(EMail.ParseAddresses(mail.To))
        recipients.AddRange(EMail.ParseAddresses(mail.Bcc))
        If message.From.Mailboxes.Count = 0 OrElse recipients.Count = 0 Then
            Throw New Exception("The message has no sender or no recipient.")
        End If

        Expect(SendCommand("MAIL FROM:<" & message.From.Mailboxes(0).Address & ">"), 250)
        For Each recipient As MailboxAddress In recipients
            Expect(SendCommand("RCPT TO:<" & recipient.Address & ">"), 250, 251)
        Next
        Expect(SendCommand("DATA"), 354)

        Dim raw As New MemoryStream
        message.WriteTo(New FormatOptions With {.NewLineFormat = NewLineFormat.Dos}, raw)
        Dim data As Byte() = raw.ToArray()
        Dim stuffed As New MemoryStream(data.Length + 64)
        For i As Integer = 0 To data.Length - 1
            ' A line that starts with a dot gets a second one (RFC 5321, 4.5.2).
            If data(i) = AscW("."c) AndAlso (i = 0 OrElse data(i - 1) = 10) Then stuffed.WriteByte(AscW("."c))
            stuffed.WriteByte(data(i))
        Next
        If data.Length < 2 OrElse data(data.Length - 1) <> 10 Then stuffed.Write(New Byte() {13, 10}, 0, 2)
        Dim ending As Byte() = Encoding.ASCII.GetBytes("." & vbCrLf)
        stuffed.Write(ending, 0, ending.Length)
        Stream.Write(stuffed.ToArray(), 0, CInt(stuffed.Length))
        Expect(ReadReply(), 250)
    End Sub

    ''' <summary>Says QUIT when a session is open. The session stays open for CloseForcedly.</summary>
    Public Sub Quit()
        If Stream IsNot Nothing Then SendCommand("QUIT")
    End Sub

    ''' <summary>Closes the socket. Does nothing when it is already closed.</summary>
    Public Sub CloseForcedly()
        Try
            If Client IsNot Nothing Then Client.Close()
        Catch ex As Exception
        End Try
        Client = Nothing
        Stream = Nothing
        Reader = Nothing
    End Sub

    Private Function SendCommand(ByVal line As String) As String
        If Stream Is Nothing Then Throw New InvalidOperationException("Not connected to the SMTP server.")
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(line & vbCrLf)
        Stream.Write(bytes, 0, bytes.Length)
        Return ReadReply()
    End Function

    ''' <summary>Reads one reply; the lines of a multi-line reply are joined with spaces.</summary>
    Private Function ReadReply() As String
        Dim lines As New List(Of String)
        Do
            Dim line As String = Reader.ReadLine()
            If line Is Nothing Then Throw New IOException("The SMTP server closed the connection.")
            lines.Add(line)
            If line.Length < 4 OrElse line(3) <> "-"c Then Exit Do
        Loop
        Return String.Join(" ", lines)
    End Function

    Private Shared Function ReplyCode(ByVal reply As String) As Integer
        Dim code As Integer
        If reply IsNot Nothing AndAlso reply.Length >= 3 AndAlso Integer.TryParse(reply.Substring(0, 3), code) Then Return code
        Return 0
    End Function

    Private Shared Sub Expect(ByVal reply As String, ByVal ParamArray codes As Integer())
        If Array.IndexOf(codes, ReplyCode(reply)) < 0 Then Throw New Exception(reply)
    End Sub

End Class

''' <summary>
''' One newsletter message. EncodeBody builds the body part with its attachments once; the address
''' headers, Subject, Date and Message-Id are written at each SendMail, as the caller changes To
''' and Bcc between sends.
''' </summary>
Public Class EMail

    Public Enum MailPriority
        Low
        Normal
        High
    End Enum

    Private Encoded As MimeMessage

    Public Property From As String
    Public Property [To] As String
    Public Property Bcc As String
    Public Property ReplyTo As String
    Public Property Subject As String
    Public Property Body As String
    Public Property IsHtml As Boolean
    Public Property IsBulk As Boolean
    Public Property Priority As MailPriority = MailPriority.Normal
    Public Property Attachments As New MailAttachmentCollection

    Public Class MailAttachmentCollection
        Inherits ObjectModel.Collection(Of MailAttachment)
    End Class

    ''' <summary>
    ''' Builds the MIME body: the text or HTML part, inline images by Content-ID (multipart/related,
    ''' HTML only; with a text body they become plain attachments) and file attachments, plus the
    ''' priority and bulk headers.
    ''' </summary>
    Public Sub EncodeBody()
        Dim builder As New BodyBuilder
        If IsHtml Then builder.HtmlBody = Body & "" Else builder.TextBody = Body & ""
        For Each item As MailAttachment In Attachments
            Dim content As Byte() = File.ReadAllBytes(item.FilePath)
            If item.IsInline AndAlso IsHtml Then
                builder.LinkedResources.Add(item.FileName, content).ContentId = item.ContentID
            Else
                builder.Attachments.Add(item.FileName, content)
            End If
        Next

        Dim message As New MimeMessage
        message.Body = builder.ToMessageBody()
        message.Headers.Add("X-Priority", {"5", "3", "1"}(Priority))
        message.Headers.Add("Importance", {"low", "normal", "high"}(Priority))
        If IsBulk Then message.Headers.Add("Precedence", "bulk")
        message.Prepare(EncodingConstraint.SevenBit)
        Encoded = message
    End Sub

    ''' <summary>The encoded message with this send's headers. Bcc is left out.</summary>
    Friend Function BuildMessage() As MimeMessage
        If Encoded Is Nothing Then EncodeBody()
        With Encoded
            .From.Clear()
            .From.AddRange(ParseAddresses(From))
            .To.Clear()
            .To.AddRange(ParseAddresses([To]))
            .ReplyTo.Clear()
            .ReplyTo.AddRange(ParseAddresses(ReplyTo))
            .Subject = Subject & ""
            .Date = DateTimeOffset.Now
            .MessageId = Utils.MimeUtils.GenerateMessageId()
        End With
        Return Encoded
    End Function

    ''' <summary>
    ''' Reads a list such as <c>"First Last" &lt;a@b&gt;; &lt;c@d&gt;</c>. Separators are ";" or ","
    ''' outside double quotes.
    ''' </summary>
    Friend Shared Function ParseAddresses(ByVal list As String) As List(Of MailboxAddress)
        Dim result As New List(Of MailboxAddress)
        Dim part As New StringBuilder
        Dim quoted As Boolean = False
        For Each c As Char In (list & ";")
            If c = """"c Then quoted = Not quoted
            If Not quoted AndAlso (c = ";"c OrElse c = ","c) Then
                If part.ToString().Trim().Length > 0 Then result.Add(MailboxAddress.Parse(part.ToString().Trim()))
                part.Clear()
            Else
                part.Append(c)
            End If
        Next
        Return result
    End Function

End Class

''' <summary>
''' A file to send with the message. An inline one is referred to from the HTML body as
''' "cid:" &amp; ContentID; the ContentID starts unique and the caller may put a prefix before it.
''' </summary>
Public Class MailAttachment

    Public Property FilePath As String
    Public Property FileName As String
    Public Property IsInline As Boolean
    Public Property ContentID As String = Guid.NewGuid().ToString("N") & "@localhost"

    Public Sub New(ByVal path As String, ByVal name As String)
        FilePath = path
        FileName = name
    End Sub

End Class
