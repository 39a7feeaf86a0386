' Collects SQL Server connection details, lists the database's base tables with sp_tables, then
' lists the chosen table's columns with sp_columns so the user can map columns to the three roles
' named by the DataCol1, DataCol2 and DataCol3 strings. The steps are gated in order: the table
' group opens after a successful connect, the field group, OK and Button7 open after columns load,
' and each earlier group is disabled so its inputs stay as loaded. Mappings live in ListBox2 as
' "column (role)" text, which OK and Button7 parse back out. OK hands the resulting DBSettings to
' DoMSSQL and closes, while Button7 passes the same settings to AdvancedSQL.
Imports GarrorixNewsletter

Public Class ImportMsSql
    ''' <summary>
    ''' Cleared before the SelectType dialog opens and read only after it closes with OK; if it is
    ''' still empty, no column is mapped.
    ''' </summary>
    Public Shared FeltType As String
    ''' <summary>
    ''' Shared, so it outlives a form instance; Load resets it to empty and both OK and Button7 copy
    ''' it into ExtraSQL.
    ''' </summary>
    Public Shared ExtraString As String
    Public Shared UseMSSQL As Boolean 'Used to indicate that we expects to use the MSSQL option.
    ''' <summary>
    ''' Rebuilds the role-to-column mapping from the ListBox2 text rather than from stored state,
    ''' validates it, and on success stores settings and closes with OK.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim Setupok As Boolean = False
        Try
            Dim intFirstnameSelected As Integer = 0
            Dim strFirstname As String = ""
            Dim strLastname As String = ""
            Dim strEmail As String = ""
            Dim intLastnameSelected As Integer = 0
            Dim intEmailSelected As Integer = 0

            For i As Integer = 0 To (ListBox2.Items.Count - 1)
                ' Only the last space-separated token is tested, so column names that contain
                ' spaces still work; for example, "mail addr (Email)" yields the token "(Email)",
                ' which matches DataCol3 if that string is "Email".
                Dim strCheck As String() = Split(ListBox2.Items(i), " ")
                Select Case strCheck(UBound(strCheck))
                    Case "(" & myManager.GetString("DataCol1") & ")"
                        intFirstnameSelected += 1
                        ' Removing the "(role)" suffix and trimming gives back the column name;
                        ' with the example above, "mail addr (Email)" becomes "mail addr".
                        strFirstname = Trim(Replace(ListBox2.Items(i), "(" & myManager.GetString("DataCol1") & ")", ""))
                    Case "(" & myManager.GetString("DataCol2") & ")"
                        intLastnameSelected += 1
                        strLastname = Trim(Replace(ListBox2.Items(i), "(" & myManager.GetString("DataCol2") & ")", ""))
                    Case "(" & myManager.GetString("DataCol3") & ")"
                        intEmailSelected += 1
                        strEmail = Trim(Replace(ListBox2.Items(i), "(" & myManager.GetString("DataCol3") & ")", ""))
                End Select
            Next
            ' Exactly one email column is required, while first and last name are optional but may
            ' appear at most once each; zero email columns gives SqlError1, and a repeated name
            ' role gives SqlError2.
            If intEmailSelected = 1 Then
                If intFirstnameSelected <= 1 And intLastnameSelected <= 1 Then
                    Setupok = True
                Else
                    MsgBox(myManager.GetString("SqlError2"))
                End If
            Else
                MsgBox(myManager.GetString("SqlError1"))
            End If
            ' Any parentheses left in the column names are stripped, so a column literally named
            ' "a(b)" would be stored as "ab".
            strFirstname = Replace(strFirstname, "(", "")
            strFirstname = Replace(strFirstname, ")", "")
            strLastname = Replace(strLastname, "(", "")
            strLastname = Replace(strLastname, ")", "")
            strEmail = Replace(strEmail, "(", "")
            strEmail = Replace(strEmail, ")", "")


            If Setupok = True Then
                ' The server fields are read from the text boxes, which are disabled after a
                ' successful connect, so they match the values that were tested.
                Dim sett As New DBSettings
                With sett
                    .Server = TextBox1.Text
                    .Database = TextBox2.Text
                    .Username = TextBox3.Text
                    .Password = TextBox4.Text
                    .Table = ComboBox1.Text
                    .DBType = DBSettings.DatabaseType.MSSQL
                    .FieldEmail = strEmail
                    .FieldLastname = strLastname
                    .FieldFirstname = strFirstname
                    .ExtraSQL = ExtraString


                End With

                ' The caller picks the settings up from DoMSSQL after seeing DialogResult.OK; a
                ' failed validation leaves both untouched and the dialog open.
                DoMSSQL.DBSettings = sett

                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' ExtraString is reset here so advanced SQL from an earlier use of the dialog isn't carried
    ''' into new settings.
    ''' </summary>
    Private Sub ImportMsSql_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ExtraString = ""

        OK_Button.Text = myManager.GetString("ButtonOK")
        Cancel_Button.Text = myManager.GetString("ButtonCancel")
        Me.Text = myManager.GetString("SqlTitle1")

        GroupBox1.Text = myManager.GetString("SqlTitle1")
        GroupBox2.Text = myManager.GetString("SqlTable1")
        GroupBox3.Text = myManager.GetString("SqlFields")
        Button5.Text = myManager.GetString("SqlButton1")

        Label1.Text = myManager.GetString("SqlServer")
        Label2.Text = myManager.GetString("SqlDatabase")
        Label3.Text = myManager.GetString("SqlUsername")
        Label4.Text = myManager.GetString("SqlPassword")
        Label5.Text = myManager.GetString("SqlTable2")
        Button6.Text = myManager.GetString("SqlTable3")
        Button3.Text = myManager.GetString("SqlClear")
        Button4.Text = myManager.GetString("SqlReset")
        Button7.Text = myManager.GetString("SqlAdvanced")

        ' OK stays disabled until Button6 has loaded the table's columns.
        OK_Button.Enabled = False
    End Sub


    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' All four connection fields must be non-empty before a connection is attempted, so an
        ' empty password is rejected here as well.
        If Len(TextBox1.Text) > 0 And Len(TextBox2.Text) > 0 And Len(TextBox3.Text) > 0 And Len(TextBox4.Text) > 0 Then
            TryConnection()

        Else
            MsgBox(myManager.GetString("SqlError3"))
        End If
    End Sub

    ''' <summary>
    ''' Opens a connection from the text box values and fills ComboBox1 with base tables. A failure
    ''' to open lands in the outer catch and shows SqlError4, while an error from the procedure
    ''' shows SqlError5 with the server message.
    ''' </summary>
    Private Sub TryConnection()
        Try
            Dim strConnStr As String = "Initial Catalog=" & TextBox2.Text & _
                            ";data source=" & TextBox1.Text & _
                            ";user id=" & TextBox3.Text & _
                            ";password=" & TextBox4.Text & _
                            ";"

            Dim sqlConn As New SqlClient.SqlConnection
            sqlConn.ConnectionString = strConnStr
            sqlConn.Open()

            Dim myData As New SqlClient.SqlDataAdapter
            Dim DataCommand As New SqlClient.SqlCommand
            With DataCommand
                .CommandText = "sp_tables"
                .CommandType = CommandType.StoredProcedure
                .Connection = sqlConn
            End With
            Dim dsImport As DataSet = New DataSet
            Dim blnData As Boolean = False
            ' Clearing first means a repeated connect attempt doesn't duplicate entries.
            ComboBox1.Items.Clear()
            Try
                myData.SelectCommand = DataCommand
                myData.Fill(dsImport)
                For Each dr As DataRow In dsImport.Tables(0).Rows
                    'Exclude system object and views.
                    If dr("table_type") = "TABLE" Then
                        ComboBox1.Items.Add(dr("table_name"))
                        ' Setting index 0 on every add keeps the first table selected, so
                        ' ComboBox1.Text is never empty once any table is found.
                        ComboBox1.SelectedIndex = 0
                        blnData = True
                    End If
                Next
                sqlConn.Close()

                ' Disabling GroupBox1 freezes the credentials that Button6, OK and Button7 later
                ' reuse; with no base tables the user stays on the connection step.
                If blnData = True Then
                    GroupBox2.Enabled = True
                    GroupBox1.Enabled = False
                Else
                    MsgBox(myManager.GetString("SqlError6"))
                End If

            Catch exDBex As SqlClient.SqlException
                sqlConn.Close()
                MsgBox(myManager.GetString("SqlError5") & " " & exDBex.Message)
                Exit Sub
            End Try


        Catch ex As Exception
            MsgBox(myManager.GetString("SqlError4"))
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the same connection string and loads the columns of the table named in
    ''' ComboBox1.Text.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Try
            ' Both lists are cleared because ListBox1 holds the columns still available, while
            ' ListBox3 keeps the full list so Button4 can restore ListBox1.
            ListBox1.Items.Clear()
            ListBox3.Items.Clear()
            Dim strConnStr As String = "Initial Catalog=" & TextBox2.Text & _
                            ";data source=" & TextBox1.Text & _
                            ";user id=" & TextBox3.Text & _
                            ";password=" & TextBox4.Text & _
                            ";"

            Dim sqlConn As New SqlClient.SqlConnection
            sqlConn.ConnectionString = strConnStr
            sqlConn.Open()

            Dim myData As New SqlClient.SqlDataAdapter
            Dim DataCommand As New SqlClient.SqlCommand
            With DataCommand
                .CommandText = "sp_columns"
                .CommandType = CommandType.StoredProcedure
                ' The table name is passed as a parameter rather than concatenated into the
                ' command text.
                .Parameters.AddWithValue("@table_name", ComboBox1.Text)
                .Connection = sqlConn
            End With
            Dim dsImport As DataSet = New DataSet
            Dim blnData As Boolean = False
            Try
                myData.SelectCommand = DataCommand
                myData.Fill(dsImport)
                For Each dr As DataRow In dsImport.Tables(0).Rows
                    ListBox1.Items.Add(dr("COLUMN_NAME"))
                    ListBox3.Items.Add(dr("COLUMN_NAME"))
                    blnData = True
                Next

                ' Columns are only unlocked for mapping when the table returned at least one
                ' column; otherwise the table step stays active with SqlError7 shown.
                If blnData = True Then
                    GroupBox2.Enabled = False
                    GroupBox3.Enabled = True
                    OK_Button.Enabled = True
                    Button7.Enabled = True
                Else
                    MsgBox(myManager.GetString("SqlError7"))
                End If

            Catch exDBex As SqlClient.SqlException
                MsgBox(myManager.GetString("SqlError5") & " " & exDBex.Message)
            End Try

            ' Closing is wrapped on its own so a failure while closing doesn't show SqlError4
            ' after the columns have already loaded.
            Try
                sqlConn.Close()
            Catch DBclosException As Exception
            End Try


        Catch ex As Exception
            MsgBox(myManager.GetString("SqlError4"))
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected ListBox1 column into ListBox2 with a role suffix; at most three mappings
    ''' are allowed, one per role.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If ListBox1.SelectedIndex >= 0 And ListBox2.Items.Count < 3 Then
                Dim selecttype As New SelectType

                FeltType = ""

                ' The array has indices 0 to 3, and index 0 is left empty. Index 1, 2 or 3 holds a
                ' role only if it isn't mapped yet; for example, once Email is mapped, index 3
                ' stays Nothing, so SelectType is offered only the two name roles.
                Dim selectstring(3) As String
                If FindElementInList(myManager.GetString("DataCol1")) = False Then
                    selectstring(1) = myManager.GetString("DataCol1")
                End If

                If FindElementInList(myManager.GetString("DataCol2")) = False Then
                    selectstring(2) = myManager.GetString("DataCol2")
                End If

                If FindElementInList(myManager.GetString("DataCol3")) = False Then
                    selectstring(3) = myManager.GetString("DataCol3")
                End If

                selecttype.Items = selectstring

                Dim Result As DialogResult = selecttype.ShowDialog

                If Result = Windows.Forms.DialogResult.OK Then
                    If Len(FeltType) > 0 Then
                        ' The " (role)" suffix written here is the format that FindElementInList,
                        ' OK and Button7 parse.
                        ListBox2.Items.Add(ListBox1.Items(ListBox1.SelectedIndex) & " (" & FeltType & ")")
                        ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
                    End If

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when any ListBox2 entry's last token, with parentheses removed, equals the
    ''' role; "mail (Email)" gives "Email". With no entries, or if an exception is raised, it
    ''' returns False.
    ''' </summary>
    Private Function FindElementInList(ByVal SearchString As String) As Boolean
        Dim mReturn As Boolean = False
        Try
            For i As Integer = 0 To (ListBox2.Items.Count - 1)
                Dim strCheck As String() = Split(ListBox2.Items(i), " ")
                If Replace(Replace(strCheck(UBound(strCheck)), ")", ""), "(", "") = SearchString Then
                    Return True
                End If
            Next
        Catch ex As Exception

        End Try
        Return mReturn
    End Function

    ''' <summary>
    ''' Refills ListBox1 with every column from ListBox3; ListBox2 is left as it is.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ListBox1.Items.Clear()
        For i As Integer = 0 To (ListBox3.Items.Count - 1)
            ListBox1.Items.Add(ListBox3.Items(i))
        Next
    End Sub

    ''' <summary>
    ''' Drops all mappings, but the columns aren't returned to ListBox1 here; Button4 rebuilds that
    ''' list.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ListBox2.Items.Clear()
    End Sub

    ''' <summary>
    ''' Removes one mapping and frees its role for Button1, but its column isn't put back in
    ''' ListBox1.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            If ListBox2.SelectedIndex >= 0 Then
                ListBox2.Items.RemoveAt(ListBox2.SelectedIndex)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Uses the same parsing and validation as OK, but passes the settings to AdvancedSQL instead
    ''' of storing them in DoMSSQL and closing.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim Setupok As Boolean = False

        Dim intFirstnameSelected As Integer = 0
        Dim strFirstname As String = ""
        Dim strLastname As String = ""
        Dim strEmail As String = ""
        Dim intLastnameSelected As Integer = 0
        Dim intEmailSelected As Integer = 0

        For i As Integer = 0 To (ListBox2.Items.Count - 1)
            Dim strCheck As String() = Split(ListBox2.Items(i), " ")
            Select Case strCheck(UBound(strCheck))
                Case "(" & myManager.GetString("DataCol1") & ")"
                    intFirstnameSelected += 1
                    strFirstname = Trim(Replace(ListBox2.Items(i), "(" & myManager.GetString("DataCol1") & ")", ""))
                Case "(" & myManager.GetString("DataCol2") & ")"
                    intLastnameSelected += 1
                    strLastname = Trim(Replace(ListBox2.Items(i), "(" & myManager.GetString("DataCol2") & ")", ""))
                Case "(" & myManager.GetString("DataCol3") & ")"
                    intEmailSelected += 1
                    strEmail = Trim(Replace(ListBox2.Items(i), "(" & myManager.GetString("DataCol3") & ")", ""))
            End Select
        Next
        If intEmailSelected = 1 Then
            If intFirstnameSelected <= 1 And intLastnameSelected <= 1 Then
                Setupok = True
            Else
                MsgBox(myManager.GetString("SqlError2"))
            End If
        Else
            MsgBox(myManager.GetString("SqlError1"))
        End If
        strFirstname = Replace(strFirstname, "(", "")
        strFirstname = Replace(strFirstname, ")", "")
        strLastname = Replace(strLastname, "(", "")
        strLastname = Replace(strLastname, ")", "")
        strEmail = Replace(strEmail, "(", "")
        strEmail = Replace(strEmail, ")", "")


        If Setupok = True Then
            Dim sett As New DBSettings
            With sett
                .Server = TextBox1.Text
                .Database = TextBox2.Text
                .Username = TextBox3.Text
                .Password = TextBox4.Text
                .Table = ComboBox1.Text
                .DBType = DBSettings.DatabaseType.MSSQL
                .FieldEmail = strEmail
                .FieldLastname = strLastname
                .FieldFirstname = strFirstname
                .ExtraSQL = ExtraString


            End With

            Dim openadvanced As New AdvancedSQL
            ' AdvancedSQL receives the same settings object OK would build, including the current
            ' ExtraString value.
            openadvanced.getSettings = sett

            Dim Result As DialogResult = openadvanced.ShowDialog
            If Result = Windows.Forms.DialogResult.OK Then
            End If
        End If
    End Sub
End Class
