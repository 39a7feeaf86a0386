' Collects an import file path, field and line separators, and an ordering of three column names,
' then passes them to the main form as a SmartMailer.ImportFileSettings object. On load, ListBox1
' gets the three localized column names, and ListBox3 keeps an untouched copy for the reset
' button. The move-up and move-down handlers rebuild ListBox1 in the new order, using ListBox2 as
' scratch space. OK checks the inputs in a fixed order, turns separator keywords into real
' characters, and assigns the result to SmartNewsletter.GetFileSettings before closing with
' DialogResult.OK.
Imports System
Imports System.IO

Public Class ImportFile

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Becomes True only when every nested check passes. Each failing check shows exactly one
        ' localized message and leaves this False, so no settings are built.
        Dim CorrectData As Boolean = False

        Try
            If TextBox1.Text.Length > 0 Then
                If File.Exists(TextBox1.Text) Then
                    ' An empty list and a list without the DataCol3 name both show
                    ' ImportFileError3. The DataCol3 column must survive any removals made with
                    ' Button4.
                    If ListBox1.Items.Count > 0 Then
                        Dim EmailListed As Boolean = False

                        ' Compares each entry against the current localized DataCol3 string, which
                        ' is the same value ImportFile_Load put into the list.
                        For i As Integer = 0 To ListBox1.Items.Count - 1
                            If ListBox1.Items(i) = SmartNewsletter.myManager.GetString("DataCol3") Then
                                EmailListed = True
                                Exit For
                            End If
                        Next i

                        If EmailListed = True Then
                            If Len(ComboBox1.Text) > 0 Then
                                If Len(ComboBox2.Text) > 0 Then
                                    CorrectData = True
                                Else
                                    MsgBox(SmartNewsletter.myManager.GetString("ImportFileError1"))
                                End If
                            Else
                                MsgBox(SmartNewsletter.myManager.GetString("ImportFileError2"))
                            End If
                        Else
                            MsgBox(SmartNewsletter.myManager.GetString("ImportFileError3"))
                        End If
                    Else
                        MsgBox(SmartNewsletter.myManager.GetString("ImportFileError3"))
                    End If
                Else
                    MsgBox(SmartNewsletter.myManager.GetString("ImportFileError4"))
                End If
            Else
                MsgBox(SmartNewsletter.myManager.GetString("ImportFileError5"))
            End If

            If CorrectData = True Then
                Dim Col1, Col2, Col3 As String

                Col1 = ""
                Col2 = ""
                Col3 = ""
                ' If fewer than three columns remain, the failing index ends the block and the
                ' remaining fields stay empty. For example, with DataCol2 removed the list is
                ' DataCol1, DataCol3, giving Col1=DataCol1, Col2=DataCol3 and Col3="".
                Try
                    Col1 = ListBox1.Items(0)
                    Col2 = ListBox1.Items(1)
                    Col3 = ListBox1.Items(2)
                Catch ex As Exception
                End Try

                Dim aSettings As New SmartMailer.ImportFileSettings
                With aSettings
                    .FilePath = TextBox1.Text
                    .FieldSeperator = ComboBox1.Text
                    .LineSeperator = ComboBox2.Text
                    .Field1 = Col1
                    .Field2 = Col2
                    .Field3 = Col3
                End With

                ' Keywords picked from the combo are turned into literal characters: "Newline"
                ' becomes CR+LF, "Whitespace" becomes a space and "Tab" becomes a tab. Typed text
                ' such as "," or ";" passes through unchanged.
                aSettings.FieldSeperator = Replace(aSettings.FieldSeperator, "Newline", ControlChars.NewLine)
                aSettings.FieldSeperator = Replace(aSettings.FieldSeperator, "Whitespace", " ")
                aSettings.FieldSeperator = Replace(aSettings.FieldSeperator, "Tab", ControlChars.Tab)

                aSettings.LineSeperator = Replace(aSettings.LineSeperator, "Newline", ControlChars.NewLine)
                aSettings.LineSeperator = Replace(aSettings.LineSeperator, "Whitespace", " ")
                aSettings.LineSeperator = Replace(aSettings.LineSeperator, "Tab", ControlChars.Tab)

                My.Forms.SmartNewsletter.Focus()
                ' The main form reads the file settings from this property after the dialog
                ' returns OK.
                My.Forms.SmartNewsletter.GetFileSettings = aSettings

                ' Setting DialogResult before Close lets the caller of ShowDialog see OK. Any
                ' exception in the outer Try leaves the dialog open without a message.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

        ' Only the cancel path sets Enabled back to True on the main form.
        My.Forms.SmartNewsletter.Enabled = True
        My.Forms.SmartNewsletter.Focus()
    End Sub

    ''' <summary>
    ''' Restores the original three-column order from ListBox3, undoing every move and removal.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ListBox1.Items.Clear()
        For i As Integer = 0 To ListBox3.Items.Count - 1
            ListBox1.Items.Add(ListBox3.Items(i))
        Next i
    End Sub

    ''' <summary>
    ''' Moves the selected column down one place. For [A,B,C] with B selected (index 1), ListBox2
    ''' receives A, then C, then B, giving [A,C,B]. Clearing ListBox1 also clears the selection.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ListBox2.Items.Clear()
        ' Len of a missing selection is 0, so nothing happens when no item is selected.
        If Len(ListBox1.SelectedItem) > 0 Then
            ' The last item has nothing below it, so it is left in place.
            If ListBox1.SelectedIndex < ListBox1.Items.Count - 1 Then
                Try
                    For i As Integer = 0 To ListBox1.SelectedIndex - 1
                        ListBox2.Items.Add(ListBox1.Items(i))
                    Next i

                    ListBox2.Items.Add(ListBox1.Items(ListBox1.SelectedIndex + 1))
                    ListBox2.Items.Add(ListBox1.Items(ListBox1.SelectedIndex))
                    For i As Integer = ListBox1.SelectedIndex + 2 To ListBox1.Items.Count - 1
                        ListBox2.Items.Add(ListBox1.Items(i))
                    Next i

                    ListBox1.Items.Clear()
                    For i As Integer = 0 To ListBox2.Items.Count - 1
                        ListBox1.Items.Add(ListBox2.Items(i))
                    Next i
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected column up one place. For [A,B,C] with C selected (index 2), the first
    ''' loop copies A, then C and B are added, and the last loop adds nothing, giving [A,C,B].
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ListBox2.Items.Clear()
        If Len(ListBox1.SelectedItem) > 0 Then
            ' The first item cannot move up, and index 0 would make SelectedIndex - 1 invalid.
            If ListBox1.SelectedIndex <> 0 Then
                Try
                    For i As Integer = 0 To ListBox1.SelectedIndex - 2
                        ListBox2.Items.Add(ListBox1.Items(i))
                    Next i

                    ListBox2.Items.Add(ListBox1.Items(ListBox1.SelectedIndex))
                    ListBox2.Items.Add(ListBox1.Items(ListBox1.SelectedIndex - 1))
                    For i As Integer = ListBox1.SelectedIndex + 1 To ListBox1.Items.Count - 1
                        ListBox2.Items.Add(ListBox1.Items(i))
                    Next i

                    ListBox1.Items.Clear()
                    For i As Integer = 0 To ListBox2.Items.Count - 1
                        ListBox1.Items.Add(ListBox2.Items(i))
                    Next i
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            ' With no selection SelectedIndex is -1, so RemoveAt throws and the empty Catch
            ' ignores it.
            ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ImportFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Writes the defaults into each combo's editable text: a comma between fields and the
        ' "Newline" keyword between records. OK later converts the keyword to a character.
        ComboBox1.SelectedText = ","
        ComboBox2.SelectedText = "Newline"

        ' ListBox1 is the working order, ListBox2 is scratch space for reordering and ListBox3 is
        ' the reset copy, so all three start empty before being filled.
        ListBox1.Items.Clear()
        ListBox2.Items.Clear()
        ListBox3.Items.Clear()
        ListBox1.Items.Add(SmartNewsletter.myManager.GetString("DataCol1"))
        ListBox1.Items.Add(SmartNewsletter.myManager.GetString("DataCol2"))
        ListBox1.Items.Add(SmartNewsletter.myManager.GetString("DataCol3"))
        ListBox3.Items.Add(SmartNewsletter.myManager.GetString("DataCol1"))
        ListBox3.Items.Add(SmartNewsletter.myManager.GetString("DataCol2"))
        ListBox3.Items.Add(SmartNewsletter.myManager.GetString("DataCol3"))

        Me.Text = SmartNewsletter.myManager.GetString("ImportFileTitle")
        Label1.Text = SmartNewsletter.myManager.GetString("IFileFile")
        GroupBox1.Text = SmartNewsletter.myManager.GetString("IFileSelectFile")
        Button1.Text = SmartNewsletter.myManager.GetString("IFileSelect")
        GroupBox2.Text = SmartNewsletter.myManager.GetString("IFileFields")
        GroupBox3.Text = SmartNewsletter.myManager.GetString("IFileDelimiters")
        Label2.Text = SmartNewsletter.myManager.GetString("IFile1")
        Label3.Text = SmartNewsletter.myManager.GetString("IFile2")
        Button2.Text = SmartNewsletter.myManager.GetString("IFileButton1")
        Button3.Text = SmartNewsletter.myManager.GetString("IFileButton2")
        Button4.Text = SmartNewsletter.myManager.GetString("IFileButton3")
        Button5.Text = SmartNewsletter.myManager.GetString("IFileButton4")
    End Sub

    ''' <summary>
    ''' Lets the user pick the import file. CheckFileExists limits the choice to existing files, but
    ''' TextBox1 can also be edited by hand, which is why OK checks File.Exists again.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Filnavn As String = String.Empty
        Dim sFile As String = String.Empty

        Dim myOpenFileDialog As New OpenFileDialog()

        myOpenFileDialog.Title = SmartNewsletter.myManager.GetString("LoadSelect")
        myOpenFileDialog.Filter = "All files (*.*)|*.*"
        myOpenFileDialog.FilterIndex = 1
        myOpenFileDialog.RestoreDirectory = True
        myOpenFileDialog.CheckFileExists = True

        If myOpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Filnavn = IO.Path.GetFileName(myOpenFileDialog.FileName)
            sFile = IO.Path.GetFullPath(myOpenFileDialog.FileName)

            ' The full path goes into TextBox1 only when the chosen path has a file-name part.
            If Filnavn <> "" Then
                TextBox1.Text = sFile
            End If
        End If
    End Sub
End Class
