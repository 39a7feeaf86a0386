' Imports recipients from a SQL Server table on a BackgroundWorker thread and, if the run
' succeeds, makes them the profile's recipient list and shows them in the grid. Main wires the
' handlers and starts the worker. OnWork builds the connection string and query from the
' module-level DBSettings, then fills ImportedList while counting TotalHits and TotalAdded.
' WorkComplete reports to the loading screen, applies the list when allowed and resets all module
' state. DBSettings must be assigned before each Main call, because WorkComplete sets it to
' Nothing after every run.
Imports System.ComponentModel
Imports System.Data.SqlClient
Module DoMSSQL
    ''' <summary>
    ''' A new worker is created on each Main call; OnWork polls its CancellationPending flag between
    ''' rows.
    ''' </summary>
    Public worker As BackgroundWorker
    ''' <summary>
    ''' These fields are shared by the worker thread and the completion handler. Main does not reset
    ''' them, so they depend on WorkComplete clearing them after the previous run.
    ''' </summary>
    Public ErrorLoadingFile As Boolean = False
    Public ErrorMsg As String
    Public TotalAdded As Integer
    Public TotalHits As Integer
    Public DBSettings As DBSettings
    Public ImportedList As PersonsCollection
    Sub Main()
        worker = New BackgroundWorker()
        AddHandler worker.DoWork, AddressOf OnWork
        worker.WorkerReportsProgress = True
        AddHandler worker.ProgressChanged, AddressOf ProgressChanged
        AddHandler worker.RunWorkerCompleted, AddressOf WorkComplete
        worker.WorkerSupportsCancellation = True
        ' Started before the worker runs; WorkComplete turns it off again.
        SmartNewsletter.LoadingScreen.Timer1.Enabled = True
        worker.RunWorkerAsync()
    End Sub
    Public Sub ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
        Try
            ' Any exception from setting the bar, such as a percentage outside its range, is
            ' swallowed.
            SmartNewsletter.LoadingScreen.ProgressBar1.Value = e.ProgressPercentage

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Three nested handlers mark the failing stage: 001 for building or opening the connection,
    ''' 002 for running the query or reading, and 003 for a single row. No exception leaves this
    ''' method, so failure reaches WorkComplete only through ErrorLoadingFile and never through
    ''' e.Error.
    ''' </summary>
    Public Sub OnWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Try

            Dim strConnectionString As String = "Initial Catalog=" & DBSettings.Database & ";data source=" & DBSettings.Server & ";user id=" & DBSettings.Username & ";password=" & DBSettings.Password & ";"
            Dim conn As New SqlConnection
            conn.ConnectionString = strConnectionString
            conn.Open()
            Dim strSQL As String
            ' The column order fixes the reader indexes: email is 0, then first name, then last
            ' name if they are set. For example, email "mail", no first name, last name "surname",
            ' table "members" and extra "WHERE active=1" give "SELECT mail, surname FROM members
            ' WHERE active=1".
            strSQL = "SELECT " & DBSettings.FieldEmail

            If Len(DBSettings.FieldFirstname) > 0 Then
                strSQL &= ", " & DBSettings.FieldFirstname
            End If
            If Len(DBSettings.FieldLastname) > 0 Then
                strSQL &= ", " & DBSettings.FieldLastname
            End If

            If Len(DBSettings.ExtraSQL) > 0 Then
                strSQL &= " FROM " & DBSettings.Table & " " & DBSettings.ExtraSQL
            Else
                strSQL &= " FROM " & DBSettings.Table
            End If

            Dim cmd As New SqlCommand(strSQL, conn)

            ' A fresh list is built on each run, so the profile's current list stays untouched
            ' until WorkComplete decides whether to use it.
            ImportedList = New PersonsCollection
            Try

                Dim reader As SqlDataReader = cmd.ExecuteReader()

                While reader.Read()
                    ' Cancellation is checked before counting, so the row at which the loop stops
                    ' is not included in TotalHits.
                    If worker.CancellationPending = True Then
                        e.Cancel = True
                        Exit While

                    Else
                        TotalHits += 1
                        Try
                            ' AndAlso keeps CStr from running on a null email. Such rows count as
                            ' hits but are not added.
                            If Not IsDBNull(reader.Item(0)) AndAlso CheckEmail(CStr(reader.Item(0))) Then

                                Dim LoadedPerson As New Person

                                LoadedPerson.Email = CStr(reader.Item(0))

                                If Len(DBSettings.FieldFirstname) > 0 Then
                                    ' CStr throws on a null value. The swallowed exception leaves
                                    ' Firstname as Nothing, because Person's parameterless
                                    ' constructor sets no fields.
                                    Try
                                        LoadedPerson.Firstname = CStr(reader.Item(1))
                                    Catch ex As Exception

                                    End Try


                                End If

                                If Len(DBSettings.FieldLastname) > 0 Then
                                    Try
                                        ' With both name columns selected, for example "SELECT
                                        ' mail, fname, lname", the last name is at index 2.
                                        ' Without a first-name column it is at index 1.
                                        If Len(DBSettings.FieldFirstname) > 0 Then
                                            LoadedPerson.Lastname = CStr(reader.Item(2))
                                        Else
                                            LoadedPerson.Lastname = CStr(reader.Item(1))
                                        End If

                                    Catch ex As Exception

                                    End Try

                                End If

                                ImportedList.Add(LoadedPerson)
                                TotalAdded += 1
                            End If
                        Catch ex As Exception
                            ErrorLoadingFile = True
                            ' Appends, so two bad rows give "Errorcode: 003 Errorcode: 003 ". The
                            ' loop carries on, but the flag already marks the whole run as failed,
                            ' so none of the rows are applied.
                            ErrorMsg &= "Errorcode: 003 "
                        End Try


                    End If


                End While


            Catch ex As Exception
                ErrorLoadingFile = True
                ' Assigns rather than appends, which discards any 003 text gathered before the
                ' failure.
                ErrorMsg = "Errorcode: 002 "
            Finally
                ' Closing the connection also closes its reader, whether the loop finished, was
                ' cancelled or threw.
                conn.Close()
            End Try

        Catch ex As Exception
            ErrorLoadingFile = True
            ErrorMsg = "Errorcode: 001 "
        End Try


    End Sub
    Public Sub WorkComplete(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        If ErrorLoadingFile Then
            ' Replaces the literal prefix with a localized string, so every appended code is
            ' translated.
            ErrorMsg = Replace(ErrorMsg, "Errorcode:", SmartNewsletter.myManager.GetString("LoadErrorCode"))
            SmartNewsletter.LoadingScreen.TextBox1.Text = SmartNewsletter.LoadingScreen.TextBox1.Text & Now() & " - " & SmartNewsletter.myManager.GetString("SqlImportFailed") & vbNewLine
            SmartNewsletter.LoadingScreen.TextBox1.Text = SmartNewsletter.LoadingScreen.TextBox1.Text & Now() & " - " & ErrorMsg & vbNewLine
        Else
            ' The placeholders take the counts: 40 added out of 50 rows read gives the report with
            ' [X]=40 and [Y]=50.
            SmartNewsletter.LoadingScreen.TextBox1.Text = SmartNewsletter.LoadingScreen.TextBox1.Text & Now() & " - " & Replace(Replace(SmartNewsletter.myManager.GetString("ImportFileReport"), "[X]", TotalAdded), "[Y]", TotalHits) & vbNewLine
        End If
        ' A cancelled or failed run, or one that added nobody, keeps the current recipients.
        If Not e.Cancelled AndAlso Not ErrorLoadingFile AndAlso TotalAdded > 0 Then

            SmartNewsletter.MyProfile.Recivers = ImportedList



            ' Clearing the source first makes the grid drop its old binding and rebuild from the
            ' new collection.
            SmartNewsletter.DataGridView1.DataSource = Nothing
            SmartNewsletter.DataGridView1.DataSource = SmartNewsletter.MyProfile.Recivers


        End If
        SmartNewsletter.LoadingScreen.Text = SmartNewsletter.myManager.GetString("ImportComplete")

        ' This reset is required: the counters only grow during OnWork, so without it the next
        ' run's report would include this run's totals.
        TotalAdded = 0
        TotalHits = 0
        ErrorLoadingFile = False
        ErrorMsg = ""
        ' The next import needs a new settings object assigned before Main.
        DBSettings = Nothing
        ImportedList = Nothing


        SmartNewsletter.DataGridView1.Enabled = True

        SmartNewsletter.LoadingScreen.Timer1.Enabled = False

        ' Set to full on every outcome. The loading screen can now only be closed through OK.
        SmartNewsletter.LoadingScreen.ProgressBar1.Value = 100
        SmartNewsletter.LoadingScreen.OK_Button.Enabled = True
        SmartNewsletter.LoadingScreen.Cancel_Button.Enabled = False

    End Sub

End Module
