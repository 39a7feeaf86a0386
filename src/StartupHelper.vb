Imports Microsoft.Win32
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Net

''' <summary>
''' Stores a language choice and a runtime code under HKLM\Software\SmartNewsletter, and decides
''' whether a code is accepted. A code is accepted when its MD5/Base64 digest equals one of the
''' digests in SmartNewsletterKeys and the code itself is not in the comma-separated list that
''' GetBanned fetches into SmartNewsletterBanned. CheckInput refills both arrays on every call, so
''' this module-wide state is current only right after a check. WriteWinSettings saves a code, and
''' ReadAndCheckWinSettings later reads it back and checks it. Both pass the code to MakeRequest,
''' which sends it to a remote endpoint as the serial parameter.
''' </summary>
Module StartupHelper
    ''' <summary>
    ''' Filled by PopulateKeys. Indices 1 to 9 hold Base64 MD5 digests, and index 0 stays Nothing
    ''' because CheckInput starts its loop at 1.
    ''' </summary>
    Public SmartNewsletterKeys() As String
    ''' <summary>
    ''' Cleared at the start of each WriteWinSettings call and set to the exception message when
    ''' that call returns False.
    ''' </summary>
    Public MyErrorMSG As String
    ''' <summary>
    ''' Replaced by GetBanned with a 101-slot array whose names start at index 1; CheckInput skips
    ''' the empty slots.
    ''' </summary>
    Public SmartNewsletterBanned(1) As String

    ''' <summary>
    ''' Creates the SmartNewsletter key if needed and stores the language. Writing under HKLM can be
    ''' refused without administrative rights, and any failure is silently ignored.
    ''' </summary>
    Public Sub WriteLanguage(ByVal Language As String)
        Try
            Dim objNewKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
            objNewKey.CreateSubKey("SmartNewsletter").Close()
            objNewKey.Close()
            objNewKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\SmartNewsletter", True)
            objNewKey.SetValue("Language", Language, RegistryValueKind.String)
            objNewKey.Close()
        Catch Ex As Exception
        End Try
    End Sub
    Public Function GetLanguage() As String
        Dim lngTmp As String = ""
        Try
            Dim MyLng As String
            ' If the key is absent, OpenSubKey returns Nothing, so GetValue throws and the Catch
            ' falls back to English.
            Dim objNewKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\SmartNewsletter", True)
            MyLng = CStr(objNewKey.GetValue("Language", ""))
            objNewKey.Close()
            If Len(MyLng) > 0 Then lngTmp = MyLng

        Catch Ex As Exception
            lngTmp = "English"
        End Try
        ' An empty value or the text false in any letter case also falls back to English, so
        ' callers always get a non-empty name.
        If Len(lngTmp) = 0 Or LCase(lngTmp) = "false" Then lngTmp = "English"
        Return lngTmp
    End Function
    Public Sub PopulateKeys()
        ReDim SmartNewsletterKeys(9)
        SmartNewsletterKeys(1) = "+rpFltdzCqiFXPNtyTOIMw=="
        SmartNewsletterKeys(2) = "viD0+L8zIHW4dhJq/V21yg=="
        SmartNewsletterKeys(3) = "tw4WXlxFnBOISYCmkzqODA=="
        SmartNewsletterKeys(4) = "956l8rkw0LffYWlDNcHvvA=="
        SmartNewsletterKeys(5) = "ADWKzZWZ5SuuLmuaMPk0yA=="
        SmartNewsletterKeys(6) = "6ZvN4ulU428Rlv+WwozOyg=="
        SmartNewsletterKeys(7) = "40irv6ILjQRTtbog0WaSQw=="
        SmartNewsletterKeys(8) = "l0iAhYX51/ER52bSfkK8Xg=="
        SmartNewsletterKeys(9) = "5PLiQNkjUGGhrEpv1QGIzA=="
    End Sub

    ''' <summary>
    ''' Returns True only for a non-empty input whose digest matches a stored key and that is not
    ''' banned. For example, if the digest equals entry 3 and the ban list lacks the input, the
    ''' inner loop finds nothing and the result is True.
    ''' </summary>
    Public Function CheckInput(ByVal gString As String) As Boolean
        PopulateKeys()
        ' Both tables are rebuilt here, so each check makes one web request. If that request
        ' fails, the ban list is all empty and no input counts as banned.
        GetBanned()
        CheckInput = False
        If Len(gString) > 0 Then
            Dim MyHashString As String = GenerateHash(gString)
            For Cnt As Integer = 1 To UBound(SmartNewsletterKeys)

                If MyHashString = SmartNewsletterKeys(Cnt) Then
                    Dim IsBanned As Boolean = False
                    For Cnt2 As Integer = 0 To UBound(SmartNewsletterBanned)
                        If Len(SmartNewsletterBanned(Cnt2)) > 0 Then
                            ' Compares the raw input, not its digest, and ignores letter case.
                            If LCase(SmartNewsletterBanned(Cnt2)) = LCase(gString) Then IsBanned = True : Exit For

                        End If
                    Next
                    If IsBanned = True Then
                        CheckInput = False : Exit For
                    Else
                        CheckInput = True : Exit For
                    End If
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' Hashes the UTF-16 little-endian bytes of the text with MD5 and returns 24 Base64 characters
    ''' ending in ==, the same shape as the stored keys. On any exception the plain text is returned
    ''' instead.
    ''' </summary>
    Public Function GenerateHash(ByVal SourceText As String) As String
        Try
            Dim Ue As New System.Text.UnicodeEncoding()
            Dim ByteSourceText() As Byte = Ue.GetBytes(SourceText)
            Dim Md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
            Dim ByteHash() As Byte = Md5.ComputeHash(ByteSourceText)

            GenerateHash = Convert.ToBase64String(ByteHash)
        Catch Ex As Exception
            GenerateHash = SourceText
        End Try
    End Function

    ''' <summary>
    ''' Saves the code as RuntimeCode without checking it, then reports it. MakeRequest swallows its
    ''' own errors, so False here means only that the registry write threw.
    ''' </summary>
    Public Function WriteWinSettings(ByVal gString As String) As Boolean
        MyErrorMSG = ""
        Try
            Dim objNewKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
            objNewKey.CreateSubKey("SmartNewsletter")
            objNewKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\SmartNewsletter", True)
            objNewKey.SetValue("RuntimeCode", gString, RegistryValueKind.String)
            objNewKey.Close()
            MakeRequest(gString)
            WriteWinSettings = True
        Catch Ex As Exception
            MyErrorMSG = Ex.Message
            WriteWinSettings = False
        End Try
    End Function

    ''' <summary>
    ''' A missing key, a missing value or a rejected code all give False. Only an accepted code is
    ''' reported through MakeRequest.
    ''' </summary>
    Public Function ReadAndCheckWinSettings() As Boolean
        Try
            Dim MyGet As String
            Dim objNewKey As RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\SmartNewsletter", True)
            MyGet = CStr(objNewKey.GetValue("RuntimeCode", ""))
            objNewKey.Close()

            If Len(MyGet) > 0 Then
                If CheckInput(MyGet) = True Then MakeRequest(MyGet) : ReadAndCheckWinSettings = True : Exit Function
                ReadAndCheckWinSettings = False
                Exit Function
            Else
                ReadAndCheckWinSettings = False
                Exit Function
            End If
        Catch Ex As Exception
            ReadAndCheckWinSettings = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Issues a GET with the code appended as the serial value. Every error is caught, so the
    ''' caller never sees a failure.
    ''' </summary>
    Public Sub MakeRequest(ByVal gString As String, Optional ByVal IsHashed As Boolean = False)

        Dim request As HttpWebRequest
        Dim response As HttpWebResponse = Nothing
        Dim reader As StreamReader = Nothing
        Dim address As String

        Dim dataStream As Stream
        Dim responseFromServer As String
        address = "http://www.vendor.example/newsletter/tracker/Request.asp?serial=" & gString


        Try
            ' Create the web request  
            request = DirectCast(WebRequest.Create(address), HttpWebRequest)


            ' Get response  
            response = DirectCast(request.GetResponse(), HttpWebResponse)

            ' Get the response stream into a reader
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()


        Catch
        Finally

            ' Cleanup the streams and the response  
            If Not (reader Is Nothing) Then
                reader.Close()
            End If
            ' The response is closed on its own because reader stays Nothing when GetResponse or
            ' GetResponseStream throws.
            If Not (response Is Nothing) Then
                response.Close()
            End If
            request = Nothing
        End Try
    End Sub
    Public Sub GetBanned()
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse = Nothing
        Dim reader As StreamReader = Nothing
        Dim address As String

        Dim dataStream As Stream
        Dim responseFromServer As String
        Dim mNames(100) As String

        address = "http://www.vendor.example/newsletter/tracker/Response.asp?auth=YOUR_AUTH_TOKEN"

        Try
            ' Create the web request  
            request = DirectCast(WebRequest.Create(address), HttpWebRequest)


            ' Get response  
            response = DirectCast(request.GetResponse(), HttpWebResponse)

            ' Get the response stream into a reader
            dataStream = response.GetResponseStream()
            reader = New StreamReader(dataStream)
            responseFromServer = reader.ReadToEnd()
            ' Splits the body on commas and skips empty entries left by adjacent or trailing
            ' commas. Kept names fill mNames from index 1, so "a,,b," gives mNames(1)=a and
            ' mNames(2)=b.
            If Len(responseFromServer) > 0 Then
                Dim mySplit() As String = responseFromServer.Split(","c)
                Dim Pos As Integer = 0
                For Cnt As Integer = 0 To UBound(mySplit)
                    If Len(mySplit(Cnt)) > 0 Then
                        Pos = Pos + 1
                        mNames(Pos) = mySplit(Cnt)
                    End If
                Next
            End If


        Catch
        Finally

            ' Cleanup the streams and the response  
            If Not (reader Is Nothing) Then
                reader.Close()
            End If
            If Not (response Is Nothing) Then
                response.Close()
            End If
            request = Nothing
        End Try

        ' Runs after the Try, so the ban list is replaced even when the request fails, leaving
        ' every slot empty.
        SmartNewsletterBanned = mNames

    End Sub
End Module
