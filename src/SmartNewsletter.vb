' Implements the main window's behaviour for a mail-sending form: a list on the left picks one of
' four group-box panels, buttons open helper dialogs, and startup wires language, licence mode and
' a default profile. Localised text comes from the shared myManager, which SetLanguage builds from
' SelectedLanguageUse. Every later GetString call depends on it, so SetLanguage must run before
' anything that reads text. Form1_Load runs that setup, branches on the shared SmartRunMode and
' SmartDebug flags, and finishes by creating a fresh MyProfile and showing it. Panel switching
' also copies the editor body into MyProfile.Body, so the profile state is shared between the
' panels.
Imports System.Threading
Imports System.Threading.Thread
Imports System.Globalization.CultureInfo
Imports System.IO
Imports System.Data
Imports System.Text
Imports MySql.Data.MySqlClient
Imports System.Resources
Imports System.Reflection.Assembly
Imports ICSharpCode.SharpZipLib

Partial Public Class SmartNewsletter
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripButton32 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BuyFullversionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton33 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton34 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel

    Public Shared getEmailAddress As String = ""
    ''' <summary>
    ''' Read only in Form1_Load: False takes the trial-version branch, True takes the full-version
    ''' branch. Because both flags are Shared, they must be set before the form loads to have any
    ''' effect.
    ''' </summary>
    Public Shared SmartRunMode As Boolean = False
    ''' <summary>
    ''' When True in full-version mode, the settings check and the FullVersion dialog are skipped.
    ''' </summary>
    Public Shared SmartDebug As Boolean = False


    ''' <summary>
    ''' Visits every item rather than reading one selection, so with several selected items
    ''' SwitchLayout runs once per selected index in ascending order. The highest selected index
    ''' decides the panel left on top.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim i As ListViewItem
        For Each i In ListView1.Items
            If i.Selected Then
                SwitchLayout(i.Index)
            End If
        Next
        i = Nothing
    End Sub

    ''' <summary>
    ''' Maps list indexes 0 to 3 onto GroupBox1, GroupBox4, GroupBox7 and GroupBox8. Each case shows
    ''' one box, brings it forward and docks it to Fill, then hides the other three. Any other index
    ''' matches no case and leaves the layout unchanged.
    ''' </summary>
    Private Sub SwitchLayout(ByVal getPanel As Integer)
        Select Case getPanel
            Case 0
                GroupBox1.Visible = True
                GroupBox1.BringToFront()
                GroupBox1.Dock = DockStyle.Fill
                GroupBox4.Visible = False
                GroupBox7.Visible = False
                GroupBox8.Visible = False
            Case 1
                GroupBox4.Visible = True
                GroupBox4.BringToFront()
                GroupBox4.Dock = DockStyle.Fill
                GroupBox1.Visible = False
                GroupBox7.Visible = False
                GroupBox8.Visible = False
            Case 2
                GroupBox7.Visible = True
                GroupBox7.BringToFront()
                GroupBox7.Dock = DockStyle.Fill
                GroupBox1.Visible = False
                GroupBox4.Visible = False
                GroupBox8.Visible = False
            Case 3
                ' Before panel 3 is shown, the body is taken from whichever editor is active: the
                ' plain TextBox1 when the HTML editor is disabled, otherwise the editor's
                ' InnerHtml. This keeps MyProfile.Body current for that panel.
                If MyProfile.DisableHTMLEditor = True Then
                    MyProfile.Body = TextBox1.Text
                Else
                    MyProfile.Body = htmlEditorControl.InnerHtml
                End If
                GroupBox8.Visible = True
                GroupBox8.BringToFront()
                GroupBox8.Dock = DockStyle.Fill
                GroupBox1.Visible = False
                GroupBox4.Visible = False
                GroupBox7.Visible = False
        End Select
    End Sub


    ''' <summary>
    ''' Show is modeless and returns at once, so the captions below are filled in after the dialog
    ''' is already visible. GroupBox5 on this form is disabled as soon as the dialog opens.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim f As New MottakereAdd()
        f.Show()
        f.OK_Button.Text = myManager.GetString("ButtonOK")
        f.Cancel_Button.Text = myManager.GetString("ButtonCancel")
        f.Text = myManager.GetString("ContactTitle")
        f.GroupBox1.Text = myManager.GetString("ContactTitle")
        f.Label1.Text = myManager.GetString("ContactFirstname")
        f.Label2.Text = myManager.GetString("ContactLastname")
        f.Label3.Text = myManager.GetString("ContactEmail")
        GroupBox5.Enabled = False

    End Sub

    ''' <summary>
    ''' The ResourceManager constructor does not read any resources itself. The AppTitle lookup acts
    ''' as a probe that forces the resource set for base name "Smartmailer." plus the selected
    ''' language to load, so a missing set fails here. On failure the user is told, the application
    ''' exits, and Exit Sub prevents LoadText from running.
    ''' </summary>
    Public Sub SetLanguage()
        Try
            Dim MyAssembly As System.Reflection.Assembly
            MyAssembly = Me.GetType().Assembly
            myManager = New ResourceManager("Smartmailer." & SelectedLanguageUse, MyAssembly)
            Dim strW = myManager.GetString("AppTitle")
        Catch ex As Exception
            MsgBox("Error loading language file." & vbNewLine & "Click OK to exit.")
            Application.Exit()
            Exit Sub
        End Try
        LoadText()
    End Sub

    ''' <summary>
    ''' The order matters: SetLanguage must come before the GetString call for DefaultProfile. The
    ''' catch block discards any exception, so a failure at one step silently skips every step after
    ''' it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            GroupBox1.Visible = True
            GroupBox1.Dock = DockStyle.Fill
            htmlEditorControl.ToolbarVisible = False
            ToolStrip1.Visible = True
            ToolStrip2.Visible = True
            SelectedLanguageUse = StartupHelper.GetLanguage()
            SetLanguage()
            ' The status strip is emptied and then receives only the two labels, in this order.
            ' Label2 is sized by hand to the strip width minus 140; for example, a 640-pixel strip
            ' gives a 500-pixel right-aligned label.
            StatusStrip1.Items.Clear()
            ToolStripStatusLabel2.TextAlign = ContentAlignment.MiddleRight
            ToolStripStatusLabel2.AutoSize = False
            ToolStripStatusLabel2.Width = StatusStrip1.Width - 140
            StatusStrip1.Items.Add(ToolStripStatusLabel1)
            StatusStrip1.Items.Add(ToolStripStatusLabel2)
            If SmartRunMode = False Then
                BuyFullversionToolStripMenuItem.Visible = True
                ToolStripMenuItem4.Visible = True
                ToolStripStatusLabel2.Visible = True
                ToolStripStatusLabel2.Text = "Trial version"
                Dim myTrial As New TrialVersion()
                ' Only Cancel ends the application; OK, Yes, No, Abort and Ignore all let loading
                ' continue. Application.Exit returns to the caller, so the rest of this handler
                ' still runs afterwards.
                Select Case myTrial.ShowDialog()
                    Case Windows.Forms.DialogResult.OK
                    Case Windows.Forms.DialogResult.Cancel
                        Application.Exit()
                    Case Windows.Forms.DialogResult.Yes
                    Case Windows.Forms.DialogResult.No
                    Case Windows.Forms.DialogResult.Abort
                    Case Windows.Forms.DialogResult.Ignore
                End Select
            Else
                Me.Focus()
                ToolStripStatusLabel2.Visible = False
                BuyFullversionToolStripMenuItem.Visible = False
                ToolStripMenuItem4.Visible = False
                If Not SmartDebug Then
                    ' When the stored settings check fails, the FullVersion dialog is shown, and
                    ' any result other than OK exits the application.
                    If StartupHelper.ReadAndCheckWinSettings() = False Then
                        Dim myFull As New FullVersion()
                        Select Case myFull.ShowDialog()
                            Case Windows.Forms.DialogResult.OK
                            Case Else
                                Application.Exit()
                        End Select
                    End If
                    Me.Focus()
                End If
            End If
            ' The profile is always replaced with a new one named from the DefaultProfile resource
            ' and marked as HTML. DisplayProfile then shows it, and the grid stays disabled until
            ' other code enables it.
            MyProfile = Nothing
            MyProfile = New Profile
            MyProfile.ProfileName = myManager.GetString("DefaultProfile")
            MyProfile.IsHTML = True
            DisplayProfile()
            DataGridView1.Enabled = False

        Catch ex As Exception

        End Try
    End Sub


End Class
