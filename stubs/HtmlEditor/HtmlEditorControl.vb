' HtmlEditorControl: a small stand-in for the outside HTML editor control that the main window
' hosts. No browser engine runs in Windows Forms under Mono, so this control edits the
' newsletter's HTML as text: a plain multiline box shows the HTML source, and each member the
' main window calls does its edit on that HTML text. Only the members the main window uses exist.
Namespace Microsoft.ConsultingServices.HtmlEditor

    ''' <summary>
    ''' Edits an HTML document as source text in a multiline box.
    ''' </summary>
    Public Class HtmlEditorControl
        Inherits UserControl

        Private WithEvents editBox As New TextBox
        Private ReadOnly undoStack As New Stack(Of String)
        Private ReadOnly redoStack As New Stack(Of String)
        ' The text as it was after the last change; it is pushed on the undo stack when the
        ' text changes again.
        Private lastText As String = ""
        Private restoring As Boolean
        ' In-process copy of the last cut or copied text, used when the system clipboard fails.
        Private Shared ownClip As String = ""
        Private Shared useOwnClip As Boolean
        Private toolbarShown As Boolean = True
        Private backColorValue As Color = Color.White

        Public Sub New()
            editBox.Multiline = True : editBox.AcceptsReturn = True : editBox.AcceptsTab = True
            editBox.HideSelection = False : editBox.WordWrap = False
            editBox.MaxLength = Integer.MaxValue : editBox.ScrollBars = ScrollBars.Both
            editBox.Font = New Font(FontFamily.GenericMonospace, 9.0!)
            editBox.Dock = DockStyle.Fill
            Controls.Add(editBox)
        End Sub

#Region "Properties"
        ''' <summary>The whole HTML document.</summary>
        Public Property InnerHtml() As String
            Get
                ' InnerHtml gives the whole source text, including any body tag that BodyBackColor
                ' has written into it, whereas the real control returns only the inner HTML of the
                ' document's body element.
                Return editBox.Text
            End Get
            Set(ByVal value As String)
                editBox.Text = If(value, "")
            End Set
        End Property

        ''' <summary>The selected part of the HTML source.</summary>
        Public ReadOnly Property SelectedHtml() As String
            Get
                Return editBox.SelectedText
            End Get
        End Property

        ''' <summary>This control has no toolbar of its own; the value is only kept.</summary>
        Public Property ToolbarVisible() As Boolean
            Get
                Return toolbarShown
            End Get
            Set(ByVal value As Boolean)
                toolbarShown = value
            End Set
        End Property

        ''' <summary>Background colour of the document, kept as bgcolor on the body tag.</summary>
        Public Property BodyBackColor() As Color
            Get
                Return backColorValue
            End Get
            Set(ByVal value As Color)
                backColorValue = value
                Dim attr As String = " bgcolor=""" & HexColor(value) & """"
                Dim text As String = editBox.Text
                Dim body As Match = Regex.Match(text, "<body\b[^>]*>", RegexOptions.IgnoreCase)
                If body.Success Then
                    Dim tag As String = Regex.Replace(body.Value, "\s+bgcolor\s*=\s*(""[^""]*""|'[^']*'|[^\s>]*)", "", RegexOptions.IgnoreCase)
                    tag = tag.Insert(5, attr)
                    SetText(text.Substring(0, body.Index) & tag & text.Substring(body.Index + body.Length), body.Index, tag.Length)
                Else
                    SetText("<body" & attr & ">" & text & "</body>", 0, 0)
                End If
            End Set
        End Property
#End Region

#Region "Files and dialogs"
        Public Sub OpenFilePrompt()
            Using dialog As New OpenFileDialog()
                dialog.Filter = "HTML files (*.htm;*.html)|*.htm;*.html|All files (*.*)|*.*"
                dialog.CheckFileExists = True
                If dialog.ShowDialog() = DialogResult.OK Then
                    InnerHtml = File.ReadAllText(dialog.FileName)
                End If
            End Using
        End Sub

        Public Sub SaveFilePrompt()
            Using dialog As New SaveFileDialog()
                dialog.Filter = "HTML files (*.htm;*.html)|*.htm;*.html|All files (*.*)|*.*"
                dialog.DefaultExt = "htm"
                If dialog.ShowDialog() = DialogResult.OK Then
                    File.WriteAllText(dialog.FileName, InnerHtml)
                End If
            End Using
        End Sub

        Public Sub FindReplacePrompt()
            Dim values() As String = Ask("Find and replace", "Replace all", False, New String() {"Find:", "Replace with:"}, New String() {SelectedHtml, ""})
            If values IsNot Nothing AndAlso values(0).Length > 0 Then
                SetText(editBox.Text.Replace(values(0), values(1)), 0, 0)
            End If
        End Sub

        Public Sub HtmlContentsEdit()
            Dim values() As String = Ask("HTML source", "OK", True, New String() {""}, New String() {InnerHtml})
            If values IsNot Nothing Then
                InnerHtml = values(0)
            End If
        End Sub

        Public Sub TableInsertPrompt()
            Dim values() As String = Ask("Insert table", "OK", False, New String() {"Rows:", "Columns:"}, New String() {"2", "2"})
            Dim rows, columns As Integer
            If values Is Nothing OrElse Not Integer.TryParse(values(0), rows) OrElse Not Integer.TryParse(values(1), columns) OrElse rows < 1 OrElse columns < 1 Then
                Return
            End If
            Dim row As String = "<tr>"
            For i As Integer = 1 To columns
                row &= "<td>&nbsp;</td>"
            Next
            Dim table As String = "<table border=""1"">"
            For i As Integer = 1 To rows
                table &= row & "</tr>"
            Next
            ReplaceSelection(table & "</table>")
        End Sub

        Public Sub InsertLinkPrompt()
            Dim values() As String = Ask("Insert link", "OK", False, New String() {"Address:"}, New String() {"http://"})
            If values IsNot Nothing AndAlso values(0).Trim().Length > 0 Then
                Wrap("<a href=""" & values(0).Trim().Replace("""", "&quot;") & """>", "</a>")
            End If
        End Sub

        Public Sub FormatFontAttributesPrompt()
            Using dialog As New FontDialog()
                If dialog.ShowDialog() <> DialogResult.OK Then Return
                Dim chosen As Font = dialog.Font
                ' HTML font sizes 1 to 7 stand for about 8, 10, 12, 14, 18, 24 and 36 points.
                Dim points() As Single = {8, 10, 12, 14, 18, 24, 36}
                Dim size As Integer = 7
                For i As Integer = 0 To points.Length - 1
                    If chosen.SizeInPoints <= points(i) Then
                        size = i + 1
                        Exit For
                    End If
                Next
                Dim openTags As String = "<font face=""" & chosen.Name & """ size=""" & size & """>"
                Dim closeTags As String = "</font>"
                If chosen.Bold Then openTags &= "<b>" : closeTags = "</b>" & closeTags
                If chosen.Italic Then openTags &= "<i>" : closeTags = "</i>" & closeTags
                If chosen.Underline Then openTags &= "<u>" : closeTags = "</u>" & closeTags
                Wrap(openTags, closeTags)
            End Using
        End Sub

        Public Sub FormatFontColorPrompt()
            Using dialog As New ColorDialog()
                If dialog.ShowDialog() = DialogResult.OK Then
                    Wrap("<font color=""" & HexColor(dialog.Color) & """>", "</font>")
                End If
            End Using
        End Sub
#End Region

#Region "Formatting"
        ''' <summary>
        ''' Wrap always adds a new pair of tags, so calling FormatBold twice nests a second b pair.
        ''' The real control runs the browser's Bold command, which takes bold off text that is
        ''' already bold.
        ''' </summary>
        Public Sub FormatBold()
            Wrap("<b>", "</b>")
        End Sub
        Public Sub FormatItalic()
            Wrap("<i>", "</i>")
        End Sub
        Public Sub FormatUnderline()
            Wrap("<u>", "</u>")
        End Sub
        Public Sub FormatSubscript()
            Wrap("<sub>", "</sub>")
        End Sub
        Public Sub FormatSuperscript()
            Wrap("<sup>", "</sup>")
        End Sub
        Public Sub FormatTabRight()
            Wrap("<blockquote>", "</blockquote>")
        End Sub
        Public Sub FormatTabLeft()
            Unwrap("blockquote", False)
        End Sub
        Public Sub JustifyLeft()
            Wrap("<div align=""left"">", "</div>")
        End Sub
        Public Sub JustifyCenter()
            Wrap("<div align=""center"">", "</div>")
        End Sub
        Public Sub JustifyRight()
            Wrap("<div align=""right"">", "</div>")
        End Sub

        ''' <summary>Strips every tag from the selection.</summary>
        Public Sub FormatRemove()
            ReplaceSelection(Regex.Replace(SelectedHtml, "<[^>]*>", ""))
        End Sub

        Public Sub RemoveLink()
            Unwrap("a", True)
        End Sub
        Public Sub InsertLine()
            ReplaceSelection("<hr>")
        End Sub
        Public Sub InsertImage(ByVal path As String)
            ReplaceSelection("<img src=""" & path & """>")
        End Sub
#End Region

#Region "Undo and clipboard"
        Public Sub EditUndo()
            If undoStack.Count = 0 Then Return
            redoStack.Push(editBox.Text)
            Restore(undoStack.Pop())
        End Sub

        Public Sub EditRedo()
            If redoStack.Count = 0 Then Return
            undoStack.Push(editBox.Text)
            Restore(redoStack.Pop())
        End Sub

        Public Sub TextCopy()
            If SelectedHtml.Length = 0 Then Return
            ownClip = SelectedHtml
            Try
                Clipboard.SetText(ownClip)
                useOwnClip = False
            Catch ex As Exception
                useOwnClip = True
            End Try
        End Sub

        Public Sub TextCut()
            If SelectedHtml.Length = 0 Then Return
            TextCopy()
            ReplaceSelection("")
        End Sub

        Public Sub TextPaste()
            Dim text As String = ""
            If Not useOwnClip Then
                Try
                    If Clipboard.ContainsText() Then text = Clipboard.GetText()
                Catch ex As Exception
                End Try
            End If
            If String.IsNullOrEmpty(text) Then text = ownClip
            If text.Length > 0 Then ReplaceSelection(text)
        End Sub
#End Region

#Region "Helpers"
        ' Every change of the text, typed or made through a member, puts the previous text on the
        ' undo stack and clears the redo stack.
        Private Sub editBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles editBox.TextChanged
            If Not restoring AndAlso editBox.Text <> lastText Then
                undoStack.Push(lastText)
                redoStack.Clear()
            End If
            lastText = editBox.Text
        End Sub

        Private Sub Restore(ByVal text As String)
            restoring = True
            editBox.Text = text
            lastText = text
            restoring = False
            editBox.Select(text.Length, 0)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            editBox.Focus()
        End Sub

        Private Sub SetText(ByVal text As String, ByVal start As Integer, ByVal length As Integer)
            editBox.Text = text
            editBox.Select(start, length)
        End Sub

        ' Puts fragment in place of the selection and selects it.
        Private Sub ReplaceSelection(ByVal fragment As String)
            Dim start As Integer = editBox.SelectionStart
            Dim text As String = editBox.Text
            SetText(text.Substring(0, start) & fragment & text.Substring(start + editBox.SelectionLength), start, fragment.Length)
        End Sub

        ' Wraps the selection in the tags and selects the result; with no selection the empty
        ' tags go in at the caret, which is left between them.
        Private Sub Wrap(ByVal openTag As String, ByVal closeTag As String)
            Dim start As Integer = editBox.SelectionStart
            If editBox.SelectionLength = 0 Then
                ReplaceSelection(openTag & closeTag)
                editBox.Select(start + openTag.Length, 0)
            Else
                ReplaceSelection(openTag & SelectedHtml & closeTag)
            End If
        End Sub

        ' Removes a pair of tags: one pair lying inside the selection (the outermost), or all such
        ' pairs when allInside is set; with none inside, the innermost pair around the selection.
        Private Sub Unwrap(ByVal tagName As String, ByVal allInside As Boolean)
            Dim text As String = editBox.Text
            Dim selStart As Integer = editBox.SelectionStart
            Dim selEnd As Integer = selStart + editBox.SelectionLength
            Dim open As New Stack(Of Match)
            Dim inside As New List(Of Match())
            Dim around As Match() = Nothing
            For Each tag As Match In Regex.Matches(text, "<(/?)" & tagName & "\b[^>]*>", RegexOptions.IgnoreCase)
                If tag.Groups(1).Value = "" Then
                    open.Push(tag)
                ElseIf open.Count > 0 Then
                    Dim pair() As Match = {open.Pop(), tag}
                    If pair(0).Index >= selStart AndAlso tag.Index + tag.Length <= selEnd Then
                        inside.Add(pair)
                    ElseIf pair(0).Index + pair(0).Length <= selStart AndAlso tag.Index >= selEnd AndAlso around Is Nothing Then
                        around = pair
                    End If
                End If
            Next
            Dim pairs As New List(Of Match())
            If inside.Count > 0 Then
                inside.Sort(Function(a, b) a(0).Index.CompareTo(b(0).Index))
                If allInside Then pairs.AddRange(inside) Else pairs.Add(inside(0))
            ElseIf around IsNot Nothing Then
                pairs.Add(around)
            Else
                Return
            End If
            Dim tags As New List(Of Match)
            For Each pair As Match() In pairs
                tags.AddRange(pair)
            Next
            tags.Sort(Function(a, b) b.Index.CompareTo(a.Index))
            For Each tag As Match In tags
                text = text.Remove(tag.Index, tag.Length)
                selStart = Shift(selStart, tag)
                selEnd = Shift(selEnd, tag)
            Next
            SetText(text, selStart, selEnd - selStart)
        End Sub

        ' Where a position ends up after the tag before or around it is removed.
        Private Shared Function Shift(ByVal position As Integer, ByVal tag As Match) As Integer
            If tag.Index + tag.Length <= position Then Return position - tag.Length
            Return Math.Min(position, tag.Index)
        End Function

        Private Shared Function HexColor(ByVal value As Color) As String
            Return String.Format("#{0:x2}{1:x2}{2:x2}", value.R, value.G, value.B)
        End Function

        ' Shows a small form with one text box per label and returns the boxes' texts, or Nothing
        ' when cancelled. With multiline set, one large box without a label is shown.
        Private Function Ask(ByVal title As String, ByVal okText As String, ByVal multiline As Boolean, ByVal labels() As String, ByVal values() As String) As String()
            Using prompt As New Form()
                prompt.Text = title
                prompt.FormBorderStyle = If(multiline, FormBorderStyle.Sizable, FormBorderStyle.FixedDialog)
                prompt.MinimizeBox = False : prompt.MaximizeBox = False : prompt.ShowInTaskbar = False
                prompt.StartPosition = FormStartPosition.CenterParent
                Dim boxes(labels.Length - 1) As TextBox
                Dim y As Integer = 12
                For i As Integer = 0 To labels.Length - 1
                    boxes(i) = New TextBox()
                    If multiline Then
                        boxes(i).Multiline = True : boxes(i).AcceptsReturn = True
                        boxes(i).MaxLength = Integer.MaxValue : boxes(i).ScrollBars = ScrollBars.Both
                        boxes(i).SetBounds(12, y, 560, 320)
                        boxes(i).Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    Else
                        Dim label As New Label()
                        label.Text = labels(i) : label.AutoSize = True : label.Location = New Point(12, y + 3)
                        prompt.Controls.Add(label)
                        boxes(i).SetBounds(110, y, 260, 20)
                    End If
                    boxes(i).Text = values(i)
                    prompt.Controls.Add(boxes(i))
                    y = boxes(i).Bottom + 10
                Next
                prompt.ClientSize = New Size(boxes(0).Right + 12, y + 35)
                Dim buttons(1) As Button
                For i As Integer = 0 To 1
                    buttons(i) = New Button()
                    buttons(i).Text = If(i = 0, okText, "Cancel")
                    buttons(i).DialogResult = If(i = 0, DialogResult.OK, DialogResult.Cancel)
                    buttons(i).SetBounds(prompt.ClientSize.Width - 196 + 94 * i, y, 90, 25)
                    buttons(i).Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
                    prompt.Controls.Add(buttons(i))
                Next
                prompt.AcceptButton = buttons(0)
                prompt.CancelButton = buttons(1)
                If prompt.ShowDialog() <> DialogResult.OK Then Return Nothing
                Dim result(boxes.Length - 1) As String
                For i As Integer = 0 To boxes.Length - 1
                    result(i) = boxes(i).Text
                Next
                Return result
            End Using
        End Function
#End Region

    End Class

End Namespace
