''' <summary>
''' This dialog reads MySQL connection details, lists the tables, and maps columns to first name,
''' last name and e-mail for import. The chosen settings go to DoMySQL.DBSettingsGo.
''' </summary>
Public Class ImportMySql
    ''' <summary>
    ''' Written by SelectType when its OK is clicked with a type selected. Button1_Click clears it
    ''' before each SelectType dialog, so an empty value after OK means no type was chosen and no
    ''' column is mapped.
    ''' </summary>
    Public Shared FeltType As String
    ''' <summary>
    ''' Reset to an empty string on every Load, so extra SQL from an earlier opening of this dialog
    ''' is not carried into new settings. Being Shared, it holds one value for every instance of the
    ''' dialog.
    ''' </summary>
    Public Shared ExtraString As String

    ''' <summary>
    ''' Counts how many columns in ListBox2 are mapped to each field type and keeps the last column
    ''' name seen for each type. When the counts pass the check, it hands a DBSettings to DoMySQL
    ''' and closes with OK. Otherwise a message is shown and the dialog stays open, and so does any
    ''' exception caught here.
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
                ' Items have the form "column (Type)"; the last space-separated token is the type.
                Dim strCheck As String() = Split(ListBox2.Items(i), " ")
                ' Only the last token is compared, so a column name with spaces still works. For a
                ' type resolving to "T", the item "first name (T)" splits into {"first", "name",
                ' "(T)"} and matches the case "(T)".
                Select Case strCheck(UBound(strCheck))
                    Case "(" & myManager.GetString("DataCol1") & ")"
                        intFirstnameSelected += 1
                        ' Removing "(T)" leaves "first name " and Trim drops the trailing space.
                        ' With two columns of the same type, the later one overwrites the earlier
                        ' one, but the count of 2 then fails the check below.
                        strFirstname = Trim(Replace(ListBox2.Items(i), "(" & myManager.GetString("DataCol1") & ")", ""))
                    Case "(" & myManager.GetString("DataCol2") & ")"
                        intLastnameSelected += 1
                        strLastname = Trim(Replace(ListBox2.Items(i), "(" & myManager.GetString("DataCol2") & ")", ""))
                    Case "(" & myManager.GetString("DataCol3") & ")"
                        intEmailSelected += 1
                        strEmail = Trim(Replace(ListBox2.Items(i), "(" & myManager.GetString("DataCol3") & ")", ""))
                End Select
            Next
            ' Exactly one e-mail column is required. First and last name are optional, with at
            ' most one of each.
            If intEmailSelected = 1 Then
                ' For example, one e-mail column with two first-name columns gives a first-name
                ' count of 2, so SqlError2 is shown and nothing is saved.
                If intFirstnameSelected <= 1 And intLastnameSelected <= 1 Then
                    Setupok = True
                Else
                    MsgBox(myManager.GetString("SqlError2"))
                End If
            Else
                ' SqlError1 covers both zero e-mail columns and more than one.
                MsgBox(myManager.GetString("SqlError1"))
            End If
            ' Strips any parentheses left in the column names, so a column shown as "name(1) (T)"
            ' is stored as "name1". This runs whether or not the check passed.
            strFirstname = Replace(strFirstname, "(", "")
            strFirstname = Replace(strFirstname, ")", "")
            strLastname = Replace(strLastname, "(", "")
            strLastname = Replace(strLastname, ")", "")
            strEmail = Replace(strEmail, "(", "")
            strEmail = Replace(strEmail, ")", "")


            ' Server, database and credentials come from the text boxes. TryConnection disables
            ' GroupBox1 once tables are listed, so these still hold the values the tables came
            ' from. The table is the ComboBox1 text used by Button6.
            If Setupok = True Then
                Dim sett As New DBSettings
                With sett
                    .Server = TextBox1.Text
                    .Database = TextBox2.Text
                    .Username = TextBox3.Text
                    .Password = TextBox4.Text
                    .Table = ComboBox1.Text
                    .DBType = DBSettings.DatabaseType.MySQL
                    .FieldEmail = strEmail
                    .FieldLastname = strLastname
                    .FieldFirstname = strFirstname
                    .ExtraSQL = ExtraString


                End With

                ' DoMySQL.Main reads the mapping from this shared member.
                DoMySQL.DBSettingsGo = sett

                ' OK tells the caller that DoMySQL.DBSettingsGo now holds a complete mapping.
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
    ''' Runs on every opening of the form. OK is disabled here and is enabled only by Button6_Click,
    ''' after the selected table has returned at least one column.
    ''' </summary>
    Private Sub ImportMySql_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ExtraString = ""

        OK_Button.Text = myManager.GetString("ButtonOK")
        Cancel_Button.Text = myManager.GetString("ButtonCancel")
        Me.Text = myManager.GetString("SqlTitle2")

        GroupBox1.Text = myManager.GetString("SqlTitle2")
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

        OK_Button.Enabled = False
    End Sub


    ''' <summary>
    ''' All four connection fields must be non-empty, so an empty password is rejected here before
    ''' any connection is tried.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If Len(TextBox1.Text) > 0 And Len(TextBox2.Text) > 0 And Len(TextBox3.Text) > 0 And Len(TextBox4.Text) > 0 Then
            TryConnection()

        Else
            MsgBox(myManager.GetString("SqlError3"))
        End If
    End Sub

    ''' <summary>
    ''' The connection string is built the same way as in DoMySQL.
    ''' </summary>
    Private Function ConnectionString() As String
        ' With pooling off, every Open makes a new physical connection and Close really ends it.
        ' TryConnection and Button6_Click each open and close their own connection.
        Return "server=" & TextBox1.Text & _
               ";user id=" & TextBox3.Text & _
               "; password=" & TextBox4.Text & _
               "; database=" & TextBox2.Text & _
               "; pooling=false"
    End Function

    ''' <summary>
    ''' A failure to open the connection, such as a wrong server or login, reaches the outer Catch
    ''' and shows SqlError4. A MySqlException while listing the tables shows SqlError5 with the
    ''' server's message instead.
    ''' </summary>
    Private Sub TryConnection()
        Try
            Dim sqlConn As New MySql.Data.MySqlClient.MySqlConnection
            sqlConn.ConnectionString = ConnectionString()
            sqlConn.Open()

            Dim myData As New MySql.Data.MySqlClient.MySqlDataAdapter
            Dim DataCommand As New MySql.Data.MySqlClient.MySqlCommand
            With DataCommand
                ' Lists the tables of the connection's database with their type in "Table_type".
                .CommandText = "SHOW FULL TABLES"
                .Connection = sqlConn
            End With
            Dim dsImport As DataSet = New DataSet
            Dim blnData As Boolean = False
            ComboBox1.Items.Clear()
            Try
                myData.SelectCommand = DataCommand
                myData.Fill(dsImport)
                For Each dr As DataRow In dsImport.Tables(0).Rows
                    'Exclude views and system tables.
                    If dr("Table_type") = "BASE TABLE" Then
                        ' The first column is named "Tables_in_" and the database name.
                        ComboBox1.Items.Add(dr(0))
                        ' Set again for each table added, so the first table in the list is
                        ' selected.
                        ComboBox1.SelectedIndex = 0
                        blnData = True
                    End If
                Next
                sqlConn.Close()

                ' With no base tables, both group boxes keep their state, so the connection
                ' details can be changed and tried again.
                If blnData = True Then
                    GroupBox2.Enabled = True
                    GroupBox1.Enabled = False
                Else
                    MsgBox(myManager.GetString("SqlError6"))
                End If

            Catch exDBex As MySql.Data.MySqlClient.MySqlException
                sqlConn.Close()
                MsgBox(myManager.GetString("SqlError5") & " " & exDBex.Message)
                Exit Sub
            End Try


        Catch ex As Exception
            MsgBox(myManager.GetString("SqlError4"))
        End Try
    End Sub

    ''' <summary>
    ''' Lists the selected table's columns in order into ListBox1, the columns still available, and
    ''' into ListBox3, the full copy that Button4 restores from. Both lists are cleared first, so
    ''' clicking again does not add duplicates. On success the table choice is locked, and mapping,
    ''' OK and Advanced are enabled.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Try
            ListBox1.Items.Clear()
            ListBox3.Items.Clear()

            Dim sqlConn As New MySql.Data.MySqlClient.MySqlConnection
            sqlConn.ConnectionString = ConnectionString()
            sqlConn.Open()

            Dim myData As New MySql.Data.MySqlClient.MySqlDataAdapter
            Dim DataCommand As New MySql.Data.MySqlClient.MySqlCommand
            With DataCommand
                ' The database and table names are passed as parameters, not inserted into the
                ' command text.
                .CommandText = "SELECT COLUMN_NAME FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = @db AND TABLE_NAME = @table ORDER BY ORDINAL_POSITION"
                .Parameters.AddWithValue("@db", TextBox2.Text)
                .Parameters.AddWithValue("@table", ComboBox1.Text)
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

                If blnData = True Then
                    GroupBox2.Enabled = False
                    GroupBox3.Enabled = True
                    OK_Button.Enabled = True
                    Button7.Enabled = True
                Else
                    MsgBox(myManager.GetString("SqlError7"))
                End If

            Catch exDBex As MySql.Data.MySqlClient.MySqlException
                MsgBox(myManager.GetString("SqlError5") & " " & exDBex.Message)
            End Try

            ' Reached after both success and a MySqlException. An error while closing is ignored,
            ' so it does not show SqlError4 after the columns were already listed.
            Try
                sqlConn.Close()
            Catch DBclosException As Exception
            End Try


        Catch ex As Exception
            MsgBox(myManager.GetString("SqlError4"))
        End Try
    End Sub

    ''' <summary>
    ''' Needs a selected available column and fewer than three mappings, one for each field type.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If ListBox1.SelectedIndex >= 0 And ListBox2.Items.Count < 3 Then
                Dim selecttype As New SelectType

                FeltType = ""

                ' Slots 1 to 3 are filled only for field types not yet mapped, so the type
                ' dialog offers just the free ones.
                Dim selectstring(3) As String
                ' Slot 0 of the four-slot array is never set and stays Nothing, and SelectType
                ' skips empty slots. For example, if a first-name column is already mapped, slot 1
                ' stays Nothing and only the other two types are offered.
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
                    ' If OK was clicked without choosing a type, FeltType is still "" and the
                    ' column stays in ListBox1.
                    If Len(FeltType) > 0 Then
                        ' This "column (Type)" format is parsed by OK_Button_Click, Button7_Click
                        ' and FindElementInList.
                        ListBox2.Items.Add(ListBox1.Items(ListBox1.SelectedIndex) & " (" & FeltType & ")")
                        ' Moving the column out of ListBox1 keeps it from being mapped twice. The
                        ' item is added before it is removed, because SelectedIndex would no
                        ' longer point to it afterwards.
                        ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
                    End If

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Compares the last token of each mapped item, with its parentheses removed, against the type
    ''' name. For example, "col (T)" gives "T". It returns True at the first match, and False when
    ''' there is no match or the list is empty.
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
    ''' ListBox3 holds every column listed by Button6_Click, so a column that is still mapped can
    ''' appear in both lists after this.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' This restores the available columns only; ListBox2 is left as is.
        ListBox1.Items.Clear()
        For i As Integer = 0 To (ListBox3.Items.Count - 1)
            ListBox1.Items.Add(ListBox3.Items(i))
        Next
    End Sub

    ''' <summary>
    ''' The cleared columns are not put back into ListBox1; Button4 does that.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ListBox2.Items.Clear()
    End Sub

    ''' <summary>
    ''' The removed mapping's column is not put back into ListBox1.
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
    ''' Checks and builds the settings in the same way as OK_Button_Click. The settings go to
    ''' AdvancedSQL instead of DoMySQL, and this dialog stays open. The next OK click reads any
    ''' ExtraString that AdvancedSQL stored into ExtraSQL.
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
                .DBType = DBSettings.DatabaseType.MySQL
                .FieldEmail = strEmail
                .FieldLastname = strLastname
                .FieldFirstname = strFirstname
                .ExtraSQL = ExtraString


            End With

            ' The advanced dialog shows the query and stores its extra SQL in ExtraString on OK.
            Dim openadvanced As New AdvancedSQL
            ' The settings carry the current mapping and the ExtraString as it stands now.
            openadvanced.getSettings = sett

            Dim Result As DialogResult = openadvanced.ShowDialog
            If Result = Windows.Forms.DialogResult.OK Then
            End If
        End If
    End Sub
End Class
