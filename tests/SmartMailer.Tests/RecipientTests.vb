''' <summary>
''' The recipient panel of the main window: add one contact, edit a cell, remove selected, remove all
''' and refresh, with the count in Label11.
''' </summary>
Public Class RecipientTests
    ''' <summary>
    ''' Opens a blank profile, shows the recipient panel (item 1) and clears messages so each test
    ''' sees only its own.
    ''' </summary>
    Private Shared Function Panel() As SmartNewsletter
        Dim f = Ui.MainWindow()
        f.NewProfileToolStripMenuItem.PerformClick()
        f.ListView1.Items(1).Selected = True
        Ui.Messages.Clear()
        Return f
    End Function

    Private Shared Function Emails() As String
        ' The addresses are joined with spaces in list order, so comparisons check both content
        ' and order.
        Return String.Join(" ", SmartNewsletter.MyProfile.Recivers.Cast(Of Person)().Select(Function(p) p.Email))
    End Function

    <Fact>
    Public Sub AddContactRefusesBadAddressThenAddsOne()
        Ui.Run(Sub()
                   Dim f = Panel()
                   f.Button1.PerformClick()
                   Dim d = Application.OpenForms.OfType(Of MottakereAdd)().Single()
                   ' The group box is disabled at this point and expected enabled once the first
                   ' recipient exists.
                   Assert.False(f.GroupBox5.Enabled)
                   d.TextBox1.Text = "Ola"
                   d.TextBox2.Text = "Nordmann"
                   d.TextBox3.Text = "ola.example.com"
                   d.OK_Button.PerformClick()
                   ' An address without "@" is refused with one message, nothing is added and the
                   ' dialog stays open for a correction.
                   Assert.Equal({"The e-mail address is not valid."}, Ui.Messages)
                   Assert.Equal(0, SmartNewsletter.MyProfile.Recivers.Count)
                   Assert.True(d.Visible)

                   d.TextBox3.Text = "ola@example.com"
                   d.OK_Button.PerformClick()
                   ' The dialog is expected to hide only after pending events run.
                   Application.DoEvents()
                   Assert.False(d.Visible)
                   Dim p = SmartNewsletter.MyProfile.Recivers(0)
                   Assert.Equal({"Ola", "Nordmann", "ola@example.com"}, {p.Firstname, p.Lastname, p.Email})
                   Assert.Equal(1, f.DataGridView1.Rows.Count)
                   Assert.Equal("1", f.Label11.Text)
                   Assert.True(f.GroupBox5.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub GridEditIsCheckedAndRowsAreRemoved()
        Ui.Run(Sub()
                   Dim f = Panel()
                   Dim g = f.DataGridView1
                   For Each a In {"a@example.com", "b@example.com", "c@example.com", "d@example.com", "e@example.com"}
                       SmartNewsletter.MyProfile.Recivers.Add(New Person(a))
                   Next
                   ' Adding to the profile directly does not fill the grid; Button3 refreshes it
                   ' and sets the count to 5.
                   Assert.Equal(0, g.Rows.Count)
                   f.Button3.PerformClick()
                   Assert.Equal("5", f.Label11.Text)

                   ' A bad address typed into a cell gets EmailValid; a good one is kept.
                   Assert.False(g.Columns(0).ReadOnly)
                   For Each typed In {"not an address", "x@example.com"}
                       g.CurrentCell = g.Rows(0).Cells(0)
                       g.BeginEdit(True)
                       g.EditingControl.Text = typed
                       g.EndEdit()
                   Next
                   Assert.Equal({"The e-mail address is not valid."}, Ui.Messages)
                   Assert.Equal("x@example.com b@example.com c@example.com d@example.com e@example.com", Emails())

                   ' Button2 and the Delete key remove exactly the selected rows, in any selection order;
                   ' the last row is clicked as a user clicks it, so the grid's position is past the new end.
                   g.CurrentCell = g.Rows(4).Cells(0)
                   ' The current cell's row 4 and row 1 are both selected, so Button2 removes "b"
                   ' and "e", leaving three.
                   g.Rows(1).Selected = True
                   f.Button2.PerformClick()
                   Assert.Equal("x@example.com c@example.com d@example.com", Emails())
                   Assert.Equal("3", f.Label11.Text)
                   g.CurrentCell = g.Rows(2).Cells(0)
                   g.Rows(0).Selected = True
                   ' OnKeyUp is protected, so it is called through reflection to deliver a Delete
                   ' key; rows 2 and 0 ("d" and "x") go, leaving "c".
                   GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New KeyEventArgs(Keys.Delete)})
                   Assert.Equal("c@example.com", Emails())
                   Assert.Equal("1", f.Label11.Text)

                   ' Adding after a removal, and after Remove all with the last row clicked, shows the list as it is.
                   Dim add = Sub(email As String)
                                 f.Button1.PerformClick()
                                 Dim d = Application.OpenForms.OfType(Of MottakereAdd)().Single()
                                 d.TextBox3.Text = email
                                 d.OK_Button.PerformClick()
                                 Application.DoEvents()
                             End Sub
                   add("f@example.com")
                   Assert.Equal("c@example.com f@example.com", Emails())
                   ' The grid must show exactly the list in the same order, not rows left over
                   ' from the removals.
                   Assert.Equal({"c@example.com", "f@example.com"}, g.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                   Assert.Equal("2", f.Label11.Text)

                   g.CurrentCell = g.Rows(1).Cells(0)
                   ' Remove all is clicked with the last row current, the case where the grid's
                   ' position lies past the new end.
                   f.Button8.PerformClick()
                   Assert.Equal(0, SmartNewsletter.MyProfile.Recivers.Count)
                   Assert.Equal(0, g.Rows.Count)
                   Assert.Equal("0", f.Label11.Text)
                   add("g@example.com")
                   Assert.Equal(1, g.Rows.Count)
                   Assert.Equal("1", f.Label11.Text)
               End Sub)
    End Sub
End Class
