' Imports recipients from a MySQL table through Connector/NET, following the same flow as DoMSSQL:
' Main starts the worker, OnWork builds the query from DBSettingsGo and fills ImportedList, and
' WorkComplete reports, applies the list and resets the module state. The error handling differs.
' An inner handler catches only MySqlException from the query or read (003), the middle one
' catches only MySqlException from setting up or opening the connection (002), and the outer one
' takes everything else (001). There is no per-row handler, so one failing row ends the import.
Imports System.ComponentModel
Imports MySql.Data
Imports MySql.Data.MySqlClient
Module DoMySQL
    Public worker As BackgroundWorker
    Public ErrorLoadingFile As Boolean = False
    Public ErrorMsg As String
    Public TotalAdded As Integer
    Public TotalHits As Integer
    ''' <summary>
    ''' Must be assigned before Main; WorkComplete sets it to Nothing after each run.
    ''' </summary>
    Public DBSettingsGo As DBSettings
    Public ImportedList As PersonsCollection
    Sub Main()
        worker = New BackgroundWorker()
        AddHandler worker.DoWork, AddressOf OnWork
        worker.WorkerReportsProgress = True
        AddHandler worker.ProgressChanged, AddressOf ProgressChanged
        AddHandler worker.RunWorkerCompleted, AddressOf WorkComplete
        worker.WorkerSupportsCancellation = True
        SmartNewsletter.LoadingScreen.Timer1.Enabled = True
        worker.RunWorkerAsync()
    End Sub
    Public Sub ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
        Try
            SmartNewsletter.LoadingScreen.ProgressBar1.Value = e.ProgressPercentage

        Catch ex As Exception

        End Try
    End Sub
    Public Sub OnWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Try
            ' pooling=false makes Close end the physical connection instead of returning it to a
            ' pool.
            Dim myConnectionString As String = _
                "server=" & DBSettingsGo.Server & _
                ";user id=" & DBSettingsGo.Username & _
                "; password=" & DBSettingsGo.Password & _
                "; database=" & DBSettingsGo.Database & _
                "; pooling=false"

            ' Catches only MySqlException. An exception of any other type passes up to the 001
            ' handler.
            Try

                Dim myConnection As MySqlConnection

                myConnection = New MySqlConnection(myConnectionString)
                myConnection.Open()

                ' Starts as Nothing so the Finally block can tell whether ExecuteReader produced a
                ' reader.
                Dim myReader As MySqlDataReader = Nothing

                Dim strSQL As String
                ' The column order sets the reader indexes: email 0, then first name, then last
                ' name if they are set.
                strSQL = "SELECT " & DBSettingsGo.FieldEmail

                If Len(DBSettingsGo.FieldFirstname) > 0 Then
                    strSQL &= ", " & DBSettingsGo.FieldFirstname
                End If
                If Len(DBSettingsGo.FieldLastname) > 0 Then
                    strSQL &= ", " & DBSettingsGo.FieldLastname
                End If

                If Len(DBSettingsGo.ExtraSQL) > 0 Then
                    strSQL &= " FROM " & DBSettingsGo.Table & " " & DBSettingsGo.ExtraSQL
                Else
                    strSQL &= " FROM " & DBSettingsGo.Table
                End If

                Dim myCommand As New MySqlCommand(strSQL, myConnection)

                ImportedList = New PersonsCollection
                Try
                    ' A MySqlException from ExecuteReader or Read ends the loop with code 003.
                    ' Rows read up to that point stay in ImportedList but are not applied, because
                    ' the flag is set.
                    myReader = myCommand.ExecuteReader
                    Do While myReader.Read

                        ' Cancellation is checked before TotalHits is incremented, so the row
                        ' where the loop stops is not counted.
                        If worker.CancellationPending = True Then
                            e.Cancel = True
                            Exit Do
                        Else
                            TotalHits += 1
                            ' AndAlso keeps CStr from running on a null email, so such rows are
                            ' skipped without an error code.
                            If Not IsDBNull(myReader.GetValue(0)) AndAlso CheckEmail(CStr(myReader.GetValue(0))) Then

                                Dim LoadedPerson As New Person

                                LoadedPerson.Email = CStr(myReader.GetValue(0))

                                If Len(DBSettingsGo.FieldFirstname) > 0 Then
                                    Try
                                        ' A null name makes CStr throw. The exception is swallowed
                                        ' and Firstname stays Nothing.
                                        LoadedPerson.Firstname = CStr(myReader.GetValue(1))
                                    Catch ex As Exception

                                    End Try


                                End If

                                If Len(DBSettingsGo.FieldLastname) > 0 Then
                                    Try
                                        ' The last name is at index 2 when a first-name column is
                                        ' selected and at index 1 otherwise.
                                        If Len(DBSettingsGo.FieldFirstname) > 0 Then
                                            LoadedPerson.Lastname = CStr(myReader.GetValue(2))
                                        Else
                                            LoadedPerson.Lastname = CStr(myReader.GetValue(1))
                                        End If

                                    Catch ex As Exception

                                    End Try

                                End If

                                ImportedList.Add(LoadedPerson)
                                TotalAdded += 1
                            End If
                        End If

                    Loop


                Catch myerror As MySqlException
                    ErrorLoadingFile = True
                    ErrorMsg = "Errorcode: 003 "


                Finally

                    ' Runs whether the loop finished, was cancelled or threw, so the reader and
                    ' the connection are closed before any outer catch.
                    If Not myReader Is Nothing Then myReader.Close()
                    myConnection.Close()

                End Try

            Catch myerror As MySqlException
                ErrorLoadingFile = True
                ' Reached when building or opening the connection throws a MySqlException, so no
                ' reader exists yet.
                ErrorMsg = "Errorcode: 002 "

            End Try

        Catch ex As Exception
            ErrorLoadingFile = True
            ' Catches anything that is not a MySqlException, for example a null DBSettingsGo or an
            ' exception raised inside the loop. By then the inner Finally has already closed the
            ' connection.
            ErrorMsg = "Errorcode: 001 "

        End Try


    End Sub
    Public Sub WorkComplete(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        If ErrorLoadingFile Then
            ' Translates every "Errorcode:" prefix into the localized text before it is shown.
            ErrorMsg = Replace(ErrorMsg, "Errorcode:", SmartNewsletter.myManager.GetString("LoadErrorCode"))
            SmartNewsletter.LoadingScreen.TextBox1.Text = SmartNewsletter.LoadingScreen.TextBox1.Text & Now() & " - " & SmartNewsletter.myManager.GetString("SqlImportFailed") & vbNewLine
            SmartNewsletter.LoadingScreen.TextBox1.Text = SmartNewsletter.LoadingScreen.TextBox1.Text & Now() & " - " & ErrorMsg & vbNewLine
        Else
            ' [X] becomes TotalAdded and [Y] becomes TotalHits, so 40 valid out of 50 rows read
            ' reports 40 and 50.
            SmartNewsletter.LoadingScreen.TextBox1.Text = SmartNewsletter.LoadingScreen.TextBox1.Text & Now() & " - " & Replace(Replace(SmartNewsletter.myManager.GetString("ImportFileReport"), "[X]", TotalAdded), "[Y]", TotalHits) & vbNewLine
        End If
        ' A cancelled, failed or empty run keeps the old list.
        If Not e.Cancelled AndAlso Not ErrorLoadingFile AndAlso TotalAdded > 0 Then

            SmartNewsletter.MyProfile.Recivers = ImportedList



            ' Clearing the source first forces the grid to rebind to the new collection.
            SmartNewsletter.DataGridView1.DataSource = Nothing
            SmartNewsletter.DataGridView1.DataSource = SmartNewsletter.MyProfile.Recivers


        End If
        SmartNewsletter.LoadingScreen.Text = SmartNewsletter.myManager.GetString("ImportComplete")

        ' Main does not zero these, so this reset keeps the next run's counts and flag independent
        ' of this run.
        TotalAdded = 0
        TotalHits = 0
        ErrorLoadingFile = False
        ErrorMsg = ""
        DBSettingsGo = Nothing
        ImportedList = Nothing


        SmartNewsletter.DataGridView1.Enabled = True

        SmartNewsletter.LoadingScreen.Timer1.Enabled = False

        ' Forced to full whatever the outcome. OK becomes available and Cancel is disabled.
        SmartNewsletter.LoadingScreen.ProgressBar1.Value = 100
        SmartNewsletter.LoadingScreen.OK_Button.Enabled = True
        SmartNewsletter.LoadingScreen.Cancel_Button.Enabled = False

    End Sub


End Module
