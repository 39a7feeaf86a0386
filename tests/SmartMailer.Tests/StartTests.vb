''' <summary>
''' Start, panels and status clock of the main window, opened as the program opens it.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartLoadsLanguageTrialStateAndFreshProfile()
        Ui.Run(Sub()
                   Dim f = Ui.MainWindow()
                   Assert.Equal("English", SmartNewsletter.SelectedLanguageUse)
                   Assert.Equal("File", f.FilToolStripMenuItem.Text)
                   Assert.Equal("Recipients", f.ListView1.Items(1).Text)
                   ' Ui.MainWindow answers the trial dialog with OK, so the window comes up in
                   ' trial mode with the buy item available.
                   Assert.Equal("Trial version", f.ToolStripStatusLabel2.Text)
                   Assert.True(f.BuyFullversionToolStripMenuItem.Available)
                   Assert.Equal("New profile", SmartNewsletter.MyProfile.ProfileName)
                   Assert.Equal("SmartNewsletter - New profile", f.Text)
                   Assert.True(SmartNewsletter.MyProfile.IsHTML)
               End Sub)
    End Sub

    <Fact>
    Public Sub CancelOnTheTrialDialogEndsTheStart()
        Ui.Run(Sub()
                   Dim f = Ui.MainWindow()
                   f.Close()
                   ' Closing disposes the shown window, so reading the My.Forms default instance
                   ' again gives a fresh window whose start runs again.
                   f = SmartMailer.My.MyProject.Forms.SmartNewsletter
                   Dim asked = False
                   ' The answer is queued before Show, so Ui's tick loop finds the trial dialog
                   ' while it is open. Returning True removes the answer, so it runs only once.
                   Ui.Answer(Of TrialVersion)(Function(t)
                                                  asked = True
                                                  t.Cancel_Button.PerformClick()
                                                  Return True
                                              End Function)
                   f.Show()
                   ' Cancel must end the start by disposing the window. WaitFor pumps messages for
                   ' up to 5 seconds while it polls.
                   Assert.True(Ui.WaitFor(Function() f.IsDisposed, 5000))
                   ' The flag shows the trial dialog was really shown and cancelled.
                   Assert.True(asked)
               End Sub)
    End Sub

    <Fact>
    Public Sub ListViewSwitchesThePanels()
        Ui.Run(Sub()
                   Dim f = Ui.MainWindow()
                   Dim panels = {f.GroupBox1, f.GroupBox4, f.GroupBox7, f.GroupBox8}
                   ' List item i pairs with panels(i). For example, selecting item 2 must leave
                   ' only GroupBox7 visible.
                   For i = 3 To 0 Step -1
                       f.ListView1.Items(i).Selected = True
                       ' Pumping lets the selection change be handled before visibility is
                       ' checked.
                       Application.DoEvents()
                       For j = 0 To 3
                           Assert.Equal(i = j, panels(j).Visible)
                       Next
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub Timer1WritesDateAndTime()
        Ui.Run(Sub()
                   Dim f = Ui.MainWindow()
                   ' With the label cleared, only a later timer tick can make the wait succeed, by
                   ' writing the date followed by " - ".
                   f.ToolStripStatusLabel1.Text = ""
                   Assert.True(Ui.WaitFor(Function() f.ToolStripStatusLabel1.Text.StartsWith(DateTime.Now.ToShortDateString() & " - "), 3000))
                   ' "Trial version" is shown beside the clock, inside the strip.
                   Dim trial = f.ToolStripStatusLabel2
                   ' Layout may settle only after messages are pumped, so this polls. The failure
                   ' message shows the label's bounds.
                   Assert.True(Ui.WaitFor(Function() trial.Height > 0 AndAlso trial.Bounds.Left >= f.ToolStripStatusLabel1.Bounds.Right AndAlso
                                                     trial.Bounds.Right <= f.StatusStrip1.DisplayRectangle.Right, 3000), trial.Bounds.ToString())
               End Sub)
    End Sub
End Class
