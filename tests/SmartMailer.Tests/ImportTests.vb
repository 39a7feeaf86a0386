''' <summary>
''' Recipient imports from the main window: a delimited file (ImportFile, DoImportFile), MySQL
''' (ImportMySql, DoMySQL) and MS SQL (ImportMsSql, DoMSSQL), each with its Loading report.
''' </summary>
Public Class ImportTests
    ''' <summary>
    ''' The two messages MapColumns is expected to raise, in this order: the first Button5 press
    ''' uses the password "wrong", and the first OK comes before any column is mapped as Email. Both
    ''' SQL tests compare Ui.Messages with this array as a whole, so any extra message fails them.
    ''' </summary>
    Private Shared ReadOnly Refusals As String() = {"Could not connect to the database.", "Map exactly one column as Email."}

    ''' <summary>
    ''' Opens a blank profile and selects the second entry of ListView1, where the import buttons
    ''' are pressed. Messages are cleared last, so the message assertions see only what the test
    ''' body raises.
    ''' </summary>
    Private Shared Function Panel() As SmartNewsletter
        Dim f = Ui.MainWindow()
        f.NewProfileToolStripMenuItem.PerformClick()
        f.ListView1.Items(1).Selected = True
        Ui.Messages.Clear()
        Return f
    End Function

    ''' <summary>Starts an import module on the Loading dialog as the main window does.</summary>
    Private Shared Sub RunModule(ByVal f As SmartNewsletter, ByVal main As Action)
        ' Each run gets a new Loading dialog before the module starts. ShowDialog blocks until
        ' that dialog is closed, so Ui.LoadingLog reads a finished report.
        f.LoadingScreen = New Loading
        main()
        f.LoadingScreen.ShowDialog()
    End Sub

    ''' <summary>
    ''' Only the email column is mapped and both name fields are empty. Each imported person
    ''' therefore has blank names, which People shows as two leading spaces before the address.
    ''' </summary>
    Private Shared Function Settings(ByVal server As String, ByVal user As String, ByVal password As String, ByVal table As String) As DBSettings
        Return New DBSettings With {.Server = server, .Database = "smartmailer", .Username = user, .Password = password,
                                    .Table = table, .FieldEmail = "email", .FieldFirstname = "", .FieldLastname = ""}
    End Function

    Private Shared Function People() As String
        ' Writes each recipient as first name, space, last name, space, address, and joins them
        ' with "|". A person with no names gives two spaces and then the address.
        Return String.Join("|", SmartNewsletter.MyProfile.Recivers.Cast(Of Person)().Select(Function(p) p.Firstname & " " & p.Lastname & " " & p.Email))
    End Function

    ''' <summary>
    ''' Fills an SQL import dialog, connects with a wrong password and then the right one, shows the
    ''' columns, presses OK with nothing mapped, maps the given columns through SelectType, adds the
    ''' extra SQL through AdvancedSQL and presses OK. Returns what SelectType offered and the query preview.
    ''' </summary>
    Private Shared Function MapColumns(ByVal d As Form, ByVal server As String, ByVal user As String, ByVal password As String, ByVal mapping As String()) As String
        ' Searches all nested containers of the dialog and takes the first match. A control name
        ' that does not exist throws here, because the array Find returns is empty.
        Dim c = Function(n As String) d.Controls.Find(n, True)(0)
        Dim click = Sub(n As String) DirectCast(c(n), Button).PerformClick()
        c("TextBox1").Text = server
        c("TextBox2").Text = "smartmailer"
        c("TextBox3").Text = user
        ' The wrong password goes first, then the right one, so the dialog must show a refusal and
        ' then accept a retry on the same form.
        For Each pw In {"wrong", password}
            c("TextBox4").Text = pw
            click("Button5")
        Next
        ' Button6 lists the columns of the chosen table. The OK press after it has nothing mapped
        ' yet, so it must be refused with the second entry of Refusals.
        DirectCast(c("ComboBox1"), ComboBox).SelectedItem = "recipients"
        click("Button6")
        click("OK_Button")
        Dim offered As New List(Of String)
        ' Each entry is "column Type", split on the space. For example, "email Email" selects the
        ' column email in ListBox1 and then the type Email in SelectType.
        For Each m In mapping
            DirectCast(c("ListBox1"), ListBox).SelectedItem = m.Split(" "c)(0)
            ' The answer is registered before Button1 opens SelectType. It records the types
            ' SelectType offers at that moment, joined by commas, and then picks the one to map.
            Ui.Answer(Of SelectType)(Function(s)
                                         offered.Add(String.Join(",", s.ListBox1.Items.Cast(Of String)()))
                                         s.ListBox1.SelectedItem = m.Split(" "c)(1)
                                         s.OK_Button.PerformClick()
                                         Return True
                                     End Function)
            click("Button1")
        Next
        ' The answer fills the WHERE clause and records TextBox2, the query preview. For MySQL the
        ' expected preview is "SELECT email FROM recipients WHERE active = 1".
        Ui.Answer(Of AdvancedSQL)(Function(a)
                                      a.TextBox1.Text = "WHERE active = 1"
                                      offered.Add(a.TextBox2.Text)
                                      a.OK_Button.PerformClick()
                                      Return True
                                  End Function)
        click("Button7")
        click("OK_Button")
        ' One string per test. The MySQL test gets "types / query"; the MS SQL test has two type
        ' lists before the query, so it only checks the end.
        Return String.Join(" / ", offered)
    End Function

    <Fact>
    Public Sub FileImportReadsFieldsInTheChosenOrder()
        Ui.Run(Sub()
                   Dim f = Panel()
                   ' Records are split by "//". The third record has no valid address and the
                   ' fourth has a space inside its address, so 3 of the 5 records are expected to
                   ' be added.
                   Dim path = IO.Path.GetTempFileName()
                   ' Last name, e-mail, first name, split by "//"; the last record has no line end.
                   File.WriteAllText(path, "Nordmann//ola@example.com//Ola" & vbLf & "Hansen//kari@example.org//Kari" & vbLf &
                                           "Address//not-an-address//Broken" & vbLf & "Berg//anne berg@example.com//Anne" & vbLf & "Persen//per@example.net//Per")
                   Dim order As String = Nothing
                   Ui.Answer(Of ImportFile)(Function(d)
                                                d.TextBox1.Text = path
                                                d.ComboBox1.SelectedItem = "//"
                                                ' The two button presses reorder the field list so
                                                ' that it matches the file's columns. The order is
                                                ' read back before OK closes the dialog.
                                                d.ListBox1.SelectedIndex = 0
                                                d.Button3.PerformClick()
                                                d.ListBox1.SelectedIndex = 2
                                                d.Button2.PerformClick()
                                                order = String.Join(",", d.ListBox1.Items.Cast(Of String)())
                                                d.OK_Button.PerformClick()
                                                Return True
                                            End Function)
                   ' Ui.LoadingLog presses Button4, waits for the Loading dialog, and returns its
                   ' text. The file is removed only after the import has read it.
                   Dim log = Ui.LoadingLog(AddressOf f.Button4.PerformClick)
                   File.Delete(path)
                   Assert.Equal("Lastname,Email,Firstname", order)
                   Assert.Contains("3 recipients added of 5 read.", log)
                   Assert.Equal("Ola Nordmann ola@example.com|Kari Hansen kari@example.org|Per Persen per@example.net", People())
                   ' The grid rows and Label11 must both agree with the 3 recipients held in the
                   ' profile.
                   Assert.Equal(3, f.DataGridView1.Rows.Count)
                   Assert.Equal("3", f.Label11.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub FileImportRefusesMissingFileOrEmailFieldAndReportsUnreadableFile()
        Ui.Run(Sub()
                   Dim f = Panel()
                   ' This recipient is added before the import, so the last assertion can show
                   ' that a failed import leaves the list as it was.
                   SmartNewsletter.MyProfile.Recivers.Add(New Person("keep@example.com"))
                   Dim path = IO.Path.GetTempFileName()
                   Dim stayed As Boolean
                   Ui.Answer(Of ImportFile)(Function(d)
                                                d.TextBox1.Text = path & ".missing"
                                                d.OK_Button.PerformClick()
                                                d.TextBox1.Text = path
                                                ' With the third field selected, Button4 changes the
                                                ' field list. The OK press that follows must be
                                                ' refused while the dialog stays open, which stayed
                                                ' records.
                                                d.ListBox1.SelectedIndex = 2
                                                d.Button4.PerformClick()
                                                d.OK_Button.PerformClick()
                                                stayed = d.Visible
                                                d.Button5.PerformClick()
                                                d.OK_Button.PerformClick()
                                                ' The file goes away after the dialog has checked it.
                                                File.Delete(path)
                                                Return True
                                            End Function)
                   Dim log = Ui.LoadingLog(AddressOf f.Button4.PerformClick)
                   Assert.True(stayed)
                   Assert.Equal({"The file does not exist.", "The field list must hold the Email field."}, Ui.Messages)
                   Assert.Contains("The import failed.", log)
                   Assert.Contains("Error code: 001", log)
                   Assert.Equal("  keep@example.com", People())
               End Sub)
    End Sub

    <Fact>
    Public Sub MySqlImportMapsColumnsAndTakesActiveValidRows()
        Ui.Run(Sub()
                   Dim f = Panel()
                   Dim offered As String = Nothing
                   Ui.Answer(Of ImportMySql)(Function(d)
                                                 ' Only email is mapped, so SelectType offers all
                                                 ' three types once, giving
                                                 ' "Firstname,Lastname,Email" before the query.
                                                 offered = MapColumns(d, "127.0.0.1", "smartmailer", "smartmailer", {"email Email"})
                                                 Return True
                                             End Function)
                   Dim log = Ui.LoadingLog(AddressOf f.Button6.PerformClick)
                   Assert.Equal(Refusals, Ui.Messages)
                   Assert.Equal("Firstname,Lastname,Email / SELECT email FROM recipients WHERE active = 1", offered)
                   Assert.Contains("3 recipients added of 5 read.", log)
                   Assert.Equal("  alice@example.com|  bob@example.com|  carol@example.org", People())
                   Assert.Equal("3", f.Label11.Text)
                   ' The import's connection is closed: only the one counting is left.
                   Threading.Thread.Sleep(300)
                   Assert.Equal(1L, MySqlSessions())

                   log = Ui.LoadingLog(Sub() RunModule(f, Sub()
                                                       ' Runs DoMySQL directly with a wrong password. A
                                                       ' failed connection is reported as error 002, and
                                                       ' the 3 recipients from the first import must stay.
                                                       DoMySQL.DBSettingsGo = Settings("127.0.0.1", "smartmailer", "wrong", "recipients")
                                                       DoMySQL.Main()
                                                   End Sub))
                   Assert.Contains("The import failed.", log)
                   Assert.Contains("Error code: 002", log)
                   Assert.Equal(3, SmartNewsletter.MyProfile.Recivers.Count)

                   ' A query that fails after its first row keeps the recipients as they were.
                   log = Ui.LoadingLog(Sub() RunModule(f, Sub()
                                                       DoMySQL.DBSettingsGo = Settings("127.0.0.1", "smartmailer", "smartmailer", "recipients")
                                                       ' For the smallest email the subquery returns one
                                                       ' row; for every later row it returns more than one,
                                                       ' which MySQL rejects. The read therefore fails
                                                       ' after rows have already been fetched.
                                                       DoMySQL.DBSettingsGo.ExtraSQL = "WHERE (SELECT r.email FROM recipients r WHERE r.email <= recipients.email) IS NOT NULL"
                                                       DoMySQL.Main()
                                                   End Sub))
                   Assert.Contains("The import failed.", log)
                   Assert.Equal("  alice@example.com|  bob@example.com|  carol@example.org", People())
               End Sub)
    End Sub

    ''' <summary>The server's open sessions of the user smartmailer, this one included.</summary>
    Private Shared Function MySqlSessions() As Long
        ' With pooling off, this connection is really closed at End Using and is not kept open for
        ' later tests. PROCESSLIST counts the user's sessions, including this one.
        Using c As New MySql.Data.MySqlClient.MySqlConnection("server=127.0.0.1;user id=smartmailer;password=smartmailer;pooling=false")
            c.Open()
            Return CLng(New MySql.Data.MySqlClient.MySqlCommand("SELECT COUNT(*) FROM information_schema.PROCESSLIST WHERE USER = 'smartmailer'", c).ExecuteScalar())
        End Using
    End Function

    <Fact>
    Public Sub MsSqlImportMapsColumnsAndTakesActiveValidRows()
        Ui.Run(Sub()
                   Dim f = Panel()
                   Dim offered As String = Nothing
                   Ui.Answer(Of ImportMsSql)(Function(d)
                                                 ' The server is given in SQL Server's "host,port"
                                                 ' form. Firstname is mapped as well, so imported
                                                 ' people have a first name and an empty last name.
                                                 offered = MapColumns(d, "127.0.0.1,14330", "sa", "secret", {"email Email", "firstname Firstname"})
                                                 Return True
                                             End Function)
                   Dim log = Ui.LoadingLog(AddressOf f.Button5.PerformClick)
                   Assert.Equal(Refusals, Ui.Messages)
                   Assert.EndsWith("SELECT email, firstname FROM recipients WHERE active = 1", offered)
                   ' Four rows are read here against five in MySQL, and 3 of them are added. The
                   ' two spaces in People come from the empty last name.
                   Assert.Contains("3 recipients added of 4 read.", log)
                   Assert.Equal("Ola  ola.nordmann@example.com|Kari  kari.hansen@example.org|Per  per@example.net", People())
                   Assert.Equal("3", f.Label11.Text)

                   log = Ui.LoadingLog(Sub() RunModule(f, Sub()
                                                       ' A table that does not exist fails the query, which
                                                       ' is also reported as error 002. The 3 recipients
                                                       ' already held are kept.
                                                       DoMSSQL.DBSettings = Settings("127.0.0.1,14330", "sa", "secret", "missing_table")
                                                       DoMSSQL.Main()
                                                   End Sub))
                   Assert.Contains("The import failed.", log)
                   Assert.Contains("Error code: 002", log)
                   Assert.Equal(3, SmartNewsletter.MyProfile.Recivers.Count)
               End Sub)
    End Sub
End Class
