Imports System.Collections.Concurrent
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: runs all window work on one thread, pumps its messages, and answers the modal
''' dialogs and message boxes that the program opens while a test drives it.
''' </summary>
Public Module Ui
    Private ReadOnly Work As New BlockingCollection(Of Action)
    Private Worker As Thread
    Private Ticker As System.Windows.Forms.Timer
    Private Marshal As Control
    Private Scheduled As Boolean
    ''' <summary>Pending answers; one that is running is skipped by the ticks of its nested dialogs.</summary>
    Private ReadOnly Answers As New List(Of Func(Of Form, Boolean))
    Private ReadOnly Busy As New HashSet(Of Func(Of Form, Boolean))
    ''' <summary>The text of every message box shown, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly EmptyFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "smartmailer-dialogs")).FullName

    ''' <summary>Runs body on the window thread and rethrows what it throws.</summary>
    Public Sub Run(ByVal body As Action)
        SyncLock Work
            If Worker Is Nothing Then
                Worker = New Thread(Sub()
                                        For Each a In Work.GetConsumingEnumerable()
                                            a()
                                        Next
                                    End Sub)
                Worker.IsBackground = True
                Worker.SetApartmentState(ApartmentState.STA)
                Worker.Start()
            End If
        End SyncLock
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim()
            Work.Add(Sub()
                         Try
                             If Ticker Is Nothing Then
                                 Marshal = New Control()
                                 Marshal.CreateControl()
                                 Ticker = New System.Windows.Forms.Timer With {.Interval = 50}
                                 AddHandler Ticker.Tick, AddressOf Tick
                                 Ticker.Start()
                             End If
                             body()
                         Catch ex As Exception
                             failure = ExceptionDispatchInfo.Capture(ex)
                         Finally
                             Answers.Clear()
                             done.Set()
                         End Try
                     End Sub)
            If Not done.Wait(180000) Then Throw New TimeoutException("window thread hung")
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>Answers the next shown form of type T once handler returns True for it.</summary>
    Public Sub Answer(Of T As Form)(ByVal handler As Func(Of T, Boolean))
        Answers.Add(Function(f) TypeOf f Is T AndAlso handler(DirectCast(f, T)))
    End Sub

    ''' <summary>The HTML editor on the main window's HTML tab.</summary>
    Public Function HtmlEditor(ByVal f As SmartNewsletter) As Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
        Return f.TabPage3.Controls.OfType(Of Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl)().First()
    End Function

    ''' <summary>Runs start and returns the log of the Loading dialog it opens, answered once its job is done.</summary>
    Public Function LoadingLog(ByVal start As Action) As String
        Dim log As String = Nothing
        Answer(Of Loading)(Function(l)
                               If Not l.OK_Button.Enabled Then Return False
                               log = l.TextBox1.Text
                               l.OK_Button.PerformClick()
                               Return True
                           End Function)
        start()
        Return log
    End Function

    ''' <summary>Pumps messages until the condition holds; False after the timeout.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal timeoutMs As Integer = 30000) As Boolean
        Dim clock = Stopwatch.StartNew()
        While Not condition()
            If clock.ElapsedMilliseconds > timeoutMs Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Return True
    End Function

    ''' <summary>
    ''' The main window as the program opens it, its trial dialog answered with OK. Mono closes the
    ''' first window shown after Application.Exit, so a start that comes back closed is made again.
    ''' </summary>
    Public Function MainWindow() As SmartNewsletter
        Dim f As SmartNewsletter = Nothing
        For attempt = 1 To 3
            f = SmartMailer.My.MyProject.Forms.SmartNewsletter
            If f.Visible Then Exit For
            Answer(Of TrialVersion)(Function(t)
                                        t.OK_Button.PerformClick()
                                        Return True
                                    End Function)
            f.Show()
            Application.DoEvents()
        Next
        Return f
    End Function

    ''' <summary>Types path into the next open or save file dialog and presses its button.</summary>
    ''' Mono's file dialog hangs on Open while it still makes thumbnails of images in the folder
    ''' it shows, so the main window's dialogs open in an empty folder.
    Public Sub AnswerFileDialog(ByVal path As String)
        SmartMailer.My.MyProject.Forms.SmartNewsletter.workingDirectoy = EmptyFolder
        Answer(Of Form)(Function(f)
                            If f.GetType().FullName <> "System.Windows.Forms.CommonDialog+DialogForm" Then Return False
                            f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                            f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                            Return True
                        End Function)
    End Sub

    ''' <summary>
    ''' Mono runs no Tick while one is running, so the answers run from the message loop: a dialog
    ''' they open is then still answered by the next ticks.
    ''' </summary>
    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        If Scheduled Then Return
        Scheduled = True
        Marshal.BeginInvoke(New Action(AddressOf AnswerOpenForms))
    End Sub

    Private Sub AnswerOpenForms()
        Scheduled = False
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible Then Continue For
            Dim handled = False
            For Each a In Answers.ToList()
                If Busy.Contains(a) Then Continue For
                Busy.Add(a)
                Try
                    handled = a(f)
                Finally
                    Busy.Remove(a)
                End Try
                If handled Then
                    Answers.Remove(a)
                    Exit For
                End If
            Next
            If Not handled AndAlso f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.Controls.OfType(Of Button)().First().PerformClick()
            End If
        Next
    End Sub
End Module
