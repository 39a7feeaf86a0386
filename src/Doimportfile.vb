' Reads a delimited text file of recipients on a background worker, turns up to three columns of
' each row into a Person, and keeps the rows whose address passes Validation.CheckEmail. When the
' run ends, the kept list is handed to the main form's grid. Main resets the shared counters and
' starts the worker. OnWork fills TotalAdded, TotalHits, ErrorMsg and ImportedList, and
' WorkComplete reports through the loading screen, then clears that state for the next run.
' Settings must be assigned before Main is called, because OnWork reads the file path, separators
' and column mapping from it.
Imports System.IO, System.Net.Sockets, System.Text, System.Text.RegularExpressions
Imports Garrorix.Newsletter
Imports ICSharpCode.SharpZipLib.Zip
Module DoImportFile
    Public worker As System.ComponentModel.BackgroundWorker
    Public Settings As ImportFileSettings
    Public ImportedList As PersonsCollection
    Public ErrorMsg, OutputData As String
    ''' <summary>
    ''' TotalHits counts rows whose address was non-empty but failed validation, while TotalAdded
    ''' counts rows kept; their sum is the total shown in the final report.
    ''' </summary>
    Public TotalHits As Integer
    Public TotalAdded As Integer
    ''' <summary>
    ''' Any caught error in OnWork sets this flag, but a row-level error does not stop the loop, so
    ''' it can be true while later rows are still imported.
    ''' </summary>
    Public ErrorLoadingFile As Boolean = False
    Public Sub Main()

        worker = New System.ComponentModel.BackgroundWorker
        AddHandler worker.DoWork, AddressOf OnWork
        worker.WorkerReportsProgress = True
        AddHandler worker.ProgressChanged, AddressOf ProgressChanged
        AddHandler worker.RunWorkerCompleted, AddressOf WorkComplete
        worker.WorkerSupportsCancellation = True

        SmartNewsletter.LoadingScreen.OK_Button.Enabled = False
        SmartNewsletter.LoadingScreen.Cancel_Button.Enabled = True

        worker.WorkerSupportsCancellation = True
        TotalHits = 0
        TotalAdded = 0
        SmartNewsletter.LoadingScreen.Timer1.Enabled = True
        OutputData = ""

        ' Main returns at once and OnWork runs on a thread-pool thread, so OnWork touches no
        ' controls and the form is only updated in WorkComplete.
        worker.RunWorkerAsync()

    End Sub

    Public Sub ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)

    End Sub



    Public Sub OnWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim TmpList As New PersonsCollection
        Try
            Dim SR As StreamReader = New StreamReader(Settings.FilePath)
            Dim buffer As String = SR.ReadToEnd
            SR.Close()

            ' String.Split with a char array breaks at each of the characters, not at the whole
            ' separator: with a CR LF separator, "a;b" CR LF "c;d" yields "a;b", "", "c;d". Each
            ' empty entry gives a Person with no address, which is skipped without being counted.
            Dim RecList() As String = buffer.Split(Settings.LineSeperator.ToCharArray())

            Try
                For i As Integer = 0 To UBound(RecList)
                    ' On cancel OnWork returns before ImportedList is assigned, and WorkComplete
                    ' checks e.Cancelled before using it.
                    If worker.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If

                    ' VB Split, unlike the line split above, treats the whole FieldSeperator
                    ' string as one delimiter.
                    Dim an() As String = Split(RecList(i), Settings.FieldSeperator)

                    Dim FieldNo As Integer = 0

                    Dim Person As New Person

                    Try
                        For x As Integer = 0 To UBound(an)
                            If worker.CancellationPending Then
                                e.Cancel = True
                                Exit Sub
                            End If


                            FieldNo += 1

                            Select Case FieldNo
                                Case 1
                                    Select Case Settings.Field1
                                        Case SmartNewsletter.myManager.GetString("DataCol3")
                                            Person.Email = ReplaceToText(an(x))
                                        Case SmartNewsletter.myManager.GetString("DataCol1")
                                            Person.Firstname = ReplaceToText(an(x))
                                        Case SmartNewsletter.myManager.GetString("DataCol2")
                                            Person.Lastname = ReplaceToText(an(x))
                                    End Select
                                Case 2
                                    Select Case Settings.Field2
                                        Case SmartNewsletter.myManager.GetString("DataCol3")
                                            Person.Email = ReplaceToText(an(x))
                                        Case SmartNewsletter.myManager.GetString("DataCol1")
                                            Person.Firstname = ReplaceToText(an(x))
                                        Case SmartNewsletter.myManager.GetString("DataCol2")
                                            Person.Lastname = ReplaceToText(an(x))
                                    End Select
                                Case 3
                                    Select Case Settings.Field3
                                        Case SmartNewsletter.myManager.GetString("DataCol3")
                                            Person.Email = ReplaceToText(an(x))
                                        Case SmartNewsletter.myManager.GetString("DataCol1")
                                            Person.Firstname = ReplaceToText(an(x))
                                        Case SmartNewsletter.myManager.GetString("DataCol2")
                                            Person.Lastname = ReplaceToText(an(x))
                                    End Select
                                Case Else
                                    ' A fourth or later field ends the loop, so extra columns are
                                    ' ignored.
                                    Exit For
                            End Select
                        Next x
                        ' Rows without an address count in neither total.
                        If Len(Person.Email) > 0 Then
                            If Validation.CheckEmail(Person.Email) Then
                                TmpList.Add(Person)
                                TotalAdded += 1
                            Else
                                TotalHits += 1
                            End If
                        End If
                    Catch ex As Exception
                        ' An error in one row marks the import as failed with code 003, but the
                        ' loop carries on with the next row.
                        ErrorLoadingFile = True
                        ErrorMsg = "Errorcode: 003"
                    End Try

                Next i
                ' Only reached when every row was processed without a cancel.
                ImportedList = TmpList
            Catch ex As Exception
                ErrorLoadingFile = True
                ErrorMsg = "Errorcode: 002"
            End Try


        Catch ex As Exception
            ' Code 001 covers failures before splitting, such as an unreadable or unassigned file
            ' path; each Catch overwrites ErrorMsg, so only the last code set is shown.
            ErrorLoadingFile = True
            ErrorMsg = "Errorcode: 001"
        End Try


    End Sub

    Public Sub WorkComplete(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)

        If ErrorLoadingFile Then
            ' The "Errorcode:" prefix is swapped for the localized caption before logging.
            ErrorMsg = Replace(ErrorMsg, "Errorcode:", SmartNewsletter.myManager.GetString("LoadErrorCode"))
            SmartNewsletter.LoadingScreen.TextBox1.Text &= Now() & " - " & SmartNewsletter.myManager.GetString("ImportFileFailed") & vbNewLine
            SmartNewsletter.LoadingScreen.TextBox1.Text &= Now() & " - " & ErrorMsg & vbNewLine
        Else
            SmartNewsletter.LoadingScreen.TextBox1.Text &= Now() & " - " & SmartNewsletter.myManager.GetString("ImportFileLoaded") & vbNewLine
            ' Example: 40 valid rows and 2 rejected addresses give [X] = 40 and [Y] = 42.
            SmartNewsletter.LoadingScreen.TextBox1.Text &= Now() & " - " & Replace(Replace(SmartNewsletter.myManager.GetString("ImportFileReport"), "[X]", TotalAdded), "[Y]", TotalAdded + TotalHits) & vbNewLine
        End If

        ' The grid is rebound only for a finished run that kept at least one address; otherwise
        ' the current receivers stay as they were.
        If e.Cancelled = False AndAlso TotalAdded > 0 Then
            SmartNewsletter.MyProfile.Recivers = ImportedList
            SmartNewsletter.DataGridView1.DataSource = Nothing
            SmartNewsletter.DataGridView1.DataSource = SmartNewsletter.MyProfile.Recivers
        End If

        SmartNewsletter.LoadingScreen.Text = SmartNewsletter.myManager.GetString("ImportComplete")

        ' Shared state is reset so the next run starts clean. MyProfile.Recivers already refers to
        ' the list object, so clearing ImportedList does not take it from the profile.
        TotalAdded = 0
        TotalHits = 0
        ErrorLoadingFile = False
        ErrorMsg = ""
        ImportedList = Nothing
        SmartNewsletter.DataGridView1.Enabled = True

        SmartNewsletter.LoadingScreen.Timer1.Enabled = False
        SmartNewsletter.LoadingScreen.ProgressBar1.Value = 100
        SmartNewsletter.LoadingScreen.OK_Button.Enabled = True
        SmartNewsletter.LoadingScreen.Cancel_Button.Enabled = False

    End Sub

    Public Function ReplaceToText(ByVal gString As String) As String

        gString = Replace(gString, vbNewLine, "")
        gString = Replace(gString, Environment.NewLine, "")
        gString = Replace(gString, vbTab, "")
        gString = Replace(gString, vbCr, "")
        gString = Replace(gString, vbLf, "")

        Return Trim(gString)

    End Function

End Module
