' Stand-in for the FlexCell grid control (commercial, not on NuGet), written from the program's calls:
' a plain owner-drawn grid with a fixed header row, fixed columns, check boxes, in-place TextBox and
' ComboBox editors and scroll bars. Column x is the sum of the widths of the columns before it, row y
' the sum of the heights of the rows before it, both less the scroll offset.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace FlexCell

    Public Class Grid
        Inherits Control

        Public Class EnterRowEventArgs
            Inherits EventArgs
            Public Sub New(row As Integer)
                Me.Row = row
            End Sub
            Public ReadOnly Property Row As Integer
        End Class

        Public Class ComboDropDownEventArgs
            Inherits EventArgs
            Public Sub New(row As Integer, col As Integer)
                Me.Row = row
                Me.Col = col
            End Sub
            Public ReadOnly Property Row As Integer
            Public ReadOnly Property Col As Integer
        End Class

        Public Class ComboClickEventArgs
            Inherits EventArgs
        End Class

        ''' <summary>Raised once, when the control's handle is first created.</summary>
        Public Event Load As EventHandler
        ''' <summary>Raised when the active cell moves to another row.</summary>
        Public Event EnterRow(Sender As Object, e As EnterRowEventArgs)
        ''' <summary>Raised on a ComboBox cell before its list opens, so the handler can refill it.</summary>
        Public Event ComboDropDown(Sender As Object, e As ComboDropDownEventArgs)
        ''' <summary>Raised after a pick from the list, once the cell's text is the picked item.</summary>
        Public Event ComboClick(Sender As Object, e As ComboClickEventArgs)

        Public Property DisplayRowNumber As Boolean
        Public Property GridColor As Color = Color.Silver
        Public Property CellBorderColorFixed As Color = Color.Gray
        Public Property CheckedImage As Bitmap
        Public Property UncheckedImage As Bitmap
        Public Property NullText As String = ""
        Public Property EnterKeyMoveTo As MoveToEnum = MoveToEnum.MoveToDown

        Friend ActiveRow As Integer = 1
        Friend ActiveCol As Integer = 1

        Private ReadOnly _cells As New List(Of List(Of Global.FlexCell.Cell))
        Private ReadOnly _columns As New List(Of Global.FlexCell.Column)
        Private ReadOnly _rows As New List(Of Global.FlexCell.Row)
        Private ReadOnly _combos As New Dictionary(Of Integer, System.Windows.Forms.ComboBox)
        Private ReadOnly _textBox As New TextBox()
        Private ReadOnly _vBar As New VScrollBar()
        Private ReadOnly _hBar As New HScrollBar()
        Private ReadOnly _activeCell As Global.FlexCell.ActiveCell
        Private _needV, _needH As Boolean
        Private _fixedCols As Integer = 1
        Private _font As Font = Control.DefaultFont
        Private _boldFont As Font = New Font(Control.DefaultFont, FontStyle.Bold)
        Private _editor As Control              ' the TextBox or ComboBox shown over a cell, or Nothing
        Private _editRow, _editCol As Integer
        Private _keyRow As Integer = -1         ' the cell where the last key went down, for KeyUp
        Private _keyCol As Integer
        Private _quiet As Boolean               ' True while the grid itself fills or sets a ComboBox
        Private _loaded As Boolean

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer _
                     Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = Color.White
            _activeCell = New Global.FlexCell.ActiveCell(Me)
            _vBar.Dock = DockStyle.Right
            _hBar.Dock = DockStyle.Bottom
            _vBar.Visible = False
            _hBar.Visible = False
            _textBox.Visible = False
            Controls.Add(_textBox)
            Controls.Add(_vBar)
            Controls.Add(_hBar)
            AddHandler _vBar.ValueChanged, AddressOf Scrolled
            AddHandler _hBar.ValueChanged, AddressOf Scrolled
            AddHandler _textBox.KeyDown, AddressOf EditorKeyDown
            AddHandler _textBox.KeyUp, AddressOf EditorKeyUp
            AddHandler _textBox.Leave, AddressOf EditorLeave
            Cols = 5
            Rows = 10
        End Sub

        ''' <summary>Number of rows, the header row 0 included; existing cells keep their contents.</summary>
        Public Property Rows As Integer
            Get
                Return _rows.Count
            End Get
            Set(value As Integer)
                EndEdit(True)
                Do While _rows.Count < value
                    Dim line As New List(Of Global.FlexCell.Cell)
                    For c As Integer = 0 To _columns.Count - 1
                        line.Add(New Global.FlexCell.Cell(Me, _rows.Count, c))
                    Next
                    _cells.Add(line)
                    _rows.Add(New Global.FlexCell.Row(Me))
                Loop
                If value < _rows.Count Then
                    _cells.RemoveRange(value, _rows.Count - value)
                    _rows.RemoveRange(value, _rows.Count - value)
                End If
                LayoutChanged()
            End Set
        End Property

        ''' <summary>Number of columns, the row-number column 0 included; existing cells keep their contents.</summary>
        Public Property Cols As Integer
            Get
                Return _columns.Count
            End Get
            Set(value As Integer)
                EndEdit(True)
                Do While _columns.Count < value
                    For r As Integer = 0 To _rows.Count - 1
                        _cells(r).Add(New Global.FlexCell.Cell(Me, r, _columns.Count))
                    Next
                    _columns.Add(New Global.FlexCell.Column(Me))
                Loop
                If value < _columns.Count Then
                    For Each line As List(Of Global.FlexCell.Cell) In _cells
                        line.RemoveRange(value, _columns.Count - value)
                    Next
                    _columns.RemoveRange(value, _columns.Count - value)
                End If
                LayoutChanged()
            End Set
        End Property

        ''' <summary>Columns 0 to FixedCols - 1 are drawn like the header and take no input.</summary>
        Public Property FixedCols As Integer
            Get
                Return _fixedCols
            End Get
            Set(value As Integer)
                _fixedCols = value
                LayoutChanged()
            End Set
        End Property

        ''' <summary>The font the cells and the editors use.</summary>
        Public Shadows Property DefaultFont As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value
                _boldFont = New Font(value, FontStyle.Bold)
                Invalidate()
            End Set
        End Property

        Public Function Cell(row As Integer, col As Integer) As Global.FlexCell.Cell
            Return _cells(row)(col)
        End Function

        Public Function Column(col As Integer) As Global.FlexCell.Column
            Return _columns(col)
        End Function

        Public Function Row(index As Integer) As Global.FlexCell.Row
            Return _rows(index)
        End Function

        Public ReadOnly Property ActiveCell As Global.FlexCell.ActiveCell
            Get
                Return _activeCell
            End Get
        End Property

        ''' <summary>The in-place editor of the ComboBox cells in column col (DropDown style).</summary>
        Public Function ComboBox(col As Integer) As System.Windows.Forms.ComboBox
            Dim combo As System.Windows.Forms.ComboBox = Nothing
            If Not _combos.TryGetValue(col, combo) Then
                combo = New System.Windows.Forms.ComboBox()
                combo.Visible = False
                _combos.Add(col, combo)
                Controls.Add(combo)
                AddHandler combo.SelectedIndexChanged, AddressOf ComboPicked
                AddHandler combo.KeyDown, AddressOf EditorKeyDown
                AddHandler combo.KeyUp, AddressOf EditorKeyUp
                AddHandler combo.Leave, AddressOf EditorLeave
            End If
            Return combo
        End Function

        ' Called by Row and Column when a size changes, and by Rows, Cols and FixedCols.
        Friend Sub LayoutChanged()
            ActiveRow = Math.Max(Math.Min(ActiveRow, Rows - 1), Math.Min(1, Rows - 1))
            ActiveCol = Math.Max(Math.Min(ActiveCol, Cols - 1), Math.Min(_fixedCols, Cols - 1))
            UpdateScrollBars()
            Invalidate()
        End Sub

        Private Function CellRect(row As Integer, col As Integer) As Rectangle
            Dim x As Integer = -_hBar.Value
            Dim y As Integer = -_vBar.Value
            For c As Integer = 0 To col - 1
                x += _columns(c).Width
            Next
            For r As Integer = 0 To row - 1
                y += _rows(r).Height
            Next
            Return New Rectangle(x, y, _columns(col).Width, _rows(row).Height)
        End Function

        ' Finds the cell under the client point (x, y); False when there is none.
        Private Function HitCell(x As Integer, y As Integer, ByRef row As Integer, ByRef col As Integer) As Boolean
            Dim top As Integer = -_vBar.Value
            Dim left As Integer = -_hBar.Value
            row = -1
            col = -1
            For r As Integer = 0 To Rows - 1
                If y >= top AndAlso y < top + _rows(r).Height Then row = r : Exit For
                top += _rows(r).Height
            Next
            For c As Integer = 0 To Cols - 1
                If x >= left AndAlso x < left + _columns(c).Width Then col = c : Exit For
                left += _columns(c).Width
            Next
            Return row >= 0 AndAlso col >= 0
        End Function

        ' A cell that takes input: below the header, right of the fixed columns, and shown.
        Private Function Editable(row As Integer, col As Integer) As Boolean
            Return row >= 1 AndAlso row < Rows AndAlso col >= _fixedCols AndAlso col < Cols _
                AndAlso _rows(row).Height > 0 AndAlso _columns(col).Width > 0
        End Function

        Private Function ViewSize() As Size
            Return New Size(ClientSize.Width - If(_needV, _vBar.Width, 0), ClientSize.Height - If(_needH, _hBar.Height, 0))
        End Function

        Private Sub UpdateScrollBars()
            Dim totalWidth As Integer = 0
            Dim totalHeight As Integer = 0
            For Each col As Global.FlexCell.Column In _columns
                totalWidth += col.Width
            Next
            For Each line As Global.FlexCell.Row In _rows
                totalHeight += line.Height
            Next
            _needV = totalHeight > ClientSize.Height
            _needH = totalWidth > ClientSize.Width - If(_needV, _vBar.Width, 0)
            _needV = totalHeight > ClientSize.Height - If(_needH, _hBar.Height, 0)
            SetBar(_vBar, _needV, totalHeight, ViewSize().Height)
            SetBar(_hBar, _needH, totalWidth, ViewSize().Width)
        End Sub

        Private Shared Sub SetBar(bar As ScrollBar, needed As Boolean, total As Integer, view As Integer)
            bar.Visible = needed
            bar.Maximum = If(needed, Math.Max(0, total - 1), 0)
            bar.LargeChange = Math.Max(1, view)
            bar.SmallChange = 20
            SetValue(bar, bar.Value)
        End Sub

        Private Shared Sub SetValue(bar As ScrollBar, value As Integer)
            bar.Value = Math.Max(0, Math.Min(value, bar.Maximum - bar.LargeChange + 1))
        End Sub

        Private Sub EnsureVisible(row As Integer, col As Integer)
            Dim rc As Rectangle = CellRect(row, col)
            Dim view As Size = ViewSize()
            If rc.Top < 0 Then SetValue(_vBar, _vBar.Value + rc.Top)
            If rc.Bottom > view.Height Then SetValue(_vBar, _vBar.Value + rc.Bottom - view.Height)
            If rc.Left < 0 Then SetValue(_hBar, _hBar.Value + rc.Left)
            If rc.Right > view.Width Then SetValue(_hBar, _hBar.Value + rc.Right - view.Width)
        End Sub

        Private Sub Scrolled(sender As Object, e As EventArgs)
            EndEdit(True)
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            UpdateScrollBars()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            SetValue(_vBar, _vBar.Value - e.Delta \ 120 * 3 * _vBar.SmallChange)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim view As Size = ViewSize()
            Dim y As Integer = -_vBar.Value
            For r As Integer = 0 To Rows - 1
                If y >= view.Height Then Exit For
                Dim h As Integer = _rows(r).Height
                If h > 0 AndAlso y + h > 0 Then
                    Dim x As Integer = -_hBar.Value
                    For c As Integer = 0 To Cols - 1
                        If x >= view.Width Then Exit For
                        Dim w As Integer = _columns(c).Width
                        If w > 0 AndAlso x + w > 0 Then PaintCell(e.Graphics, r, c, New Rectangle(x, y, w, h))
                        x += w
                    Next
                End If
                y += h
            Next
            If Editable(ActiveRow, ActiveCol) Then
                Dim rc As Rectangle = CellRect(ActiveRow, ActiveCol)
                Using pen As New Pen(SystemColors.Highlight, 2)
                    e.Graphics.DrawRectangle(pen, rc.X + 1, rc.Y + 1, rc.Width - 2, rc.Height - 2)
                End Using
            End If
        End Sub

        Private Sub PaintCell(g As Graphics, row As Integer, col As Integer, rc As Rectangle)
            Dim item As Global.FlexCell.Cell = _cells(row)(col)
            Dim fixed As Boolean = row = 0 OrElse col < _fixedCols
            Using back As New SolidBrush(If(fixed, SystemColors.Control, item.BackColor))
                g.FillRectangle(back, rc)
            End Using
            Using pen As New Pen(If(fixed, CellBorderColorFixed, GridColor))
                g.DrawLine(pen, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1)
                g.DrawLine(pen, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
            End Using
            If row > 0 AndAlso _columns(col).CellType = CellTypeEnum.CheckBox Then
                PaintCheck(g, item.Checked, rc)
                Return
            End If
            Dim text As String = item.Text
            If col = 0 AndAlso row > 0 AndAlso DisplayRowNumber Then text = row.ToString()
            If text = "" AndAlso Not fixed Then text = NullText
            Using format As New StringFormat(StringFormatFlags.NoWrap)
                format.LineAlignment = StringAlignment.Center
                ' LeftCenter, CenterCenter and RightCenter are 0, 1, 2 like Near, Center and Far.
                format.Alignment = If(row = 0 OrElse col = 0, StringAlignment.Center, CType(_columns(col).Alignment, StringAlignment))
                format.Trimming = StringTrimming.Character
                Using brush As New SolidBrush(item.ForeColor)
                    g.DrawString(text, If(item.FontBold, _boldFont, _font), brush, New RectangleF(rc.X + 2, rc.Y, rc.Width - 4, rc.Height), format)
                End Using
            End Using
        End Sub

        Private Sub PaintCheck(g As Graphics, ticked As Boolean, rc As Rectangle)
            Dim image As Bitmap = If(ticked, CheckedImage, UncheckedImage)
            If image IsNot Nothing Then
                g.DrawImage(image, rc.X + (rc.Width - image.Width) \ 2, rc.Y + (rc.Height - image.Height) \ 2, image.Width, image.Height)
            Else
                Dim box As New Rectangle(rc.X + (rc.Width - 13) \ 2, rc.Y + (rc.Height - 13) \ 2, 13, 13)
                ControlPaint.DrawCheckBox(g, box, If(ticked, ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
            End If
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            If Not _loaded Then
                _loaded = True
                RaiseEvent Load(Me, EventArgs.Empty)
            End If
        End Sub

        ''' <summary>
        ''' A left click on an input cell makes it active; then a CheckBox cell toggles, a ComboBox
        ''' cell opens its list, and a TextBox cell that was already active starts editing.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            EndEdit(True)
            Dim r, c As Integer
            If e.Button <> MouseButtons.Left OrElse Not HitCell(e.X, e.Y, r, c) OrElse Not Editable(r, c) Then Return
            Dim again As Boolean = r = ActiveRow AndAlso c = ActiveCol
            MoveTo(r, c)
            Select Case _columns(c).CellType
                Case CellTypeEnum.CheckBox
                    _cells(r)(c).Text = If(_cells(r)(c).Checked, "", "1")
                Case CellTypeEnum.ComboBox
                    BeginCombo()
                Case Else
                    If again Then BeginEdit(_cells(r)(c).Text)
            End Select
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter, Keys.Escape
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ' Every character typed on the grid is input for its cells, not a menu's mnemonic.
        Protected Overrides Function IsInputChar(charCode As Char) As Boolean
            Return True
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            _keyRow = ActiveRow
            _keyCol = ActiveCol
            Select Case e.KeyCode
                Case Keys.Escape
                    EndEdit(False)
                Case Keys.F2
                    If _editor Is Nothing AndAlso IsTextCell() Then BeginEdit(_cells(ActiveRow)(ActiveCol).Text)
                Case Keys.Enter
                    EndEdit(True)
                    If EnterKeyMoveTo = MoveToEnum.MoveToRight Then MoveAcross(1, True) Else MoveDown(1)
                Case Keys.Down
                    EndEdit(True)
                    MoveDown(1)
                Case Keys.Up
                    EndEdit(True)
                    MoveDown(-1)
                Case Keys.Right
                    EndEdit(True)
                    MoveAcross(1, False)
                Case Keys.Left
                    EndEdit(True)
                    MoveAcross(-1, False)
                Case Else
                    Return
            End Select
            e.Handled = True
        End Sub

        ''' <summary>KeyUp reports the cell where the key went down, though Enter or Down has moved on since.</summary>
        Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
            Dim r As Integer = ActiveRow
            Dim c As Integer = ActiveCol
            If _keyRow >= 0 Then
                ActiveRow = _keyRow
                ActiveCol = _keyCol
            End If
            MyBase.OnKeyUp(e)
            ActiveRow = r
            ActiveCol = c
            _keyRow = -1
        End Sub

        ''' <summary>Typing on a TextBox cell starts editing it; while editing, the keys go to the editor.</summary>
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If _editor Is Nothing Then
                If Char.IsControl(e.KeyChar) OrElse Not IsTextCell() Then Return
                BeginEdit("")
            End If
            If e.KeyChar = ChrW(8) Then
                If _editor.Text.Length > 0 Then _editor.Text = _editor.Text.Substring(0, _editor.Text.Length - 1)
            ElseIf Not Char.IsControl(e.KeyChar) Then
                _editor.Text &= e.KeyChar
            End If
            If _editor Is _textBox Then _textBox.SelectionStart = _textBox.TextLength
            e.Handled = True
        End Sub

        Private Function IsTextCell() As Boolean
            Return Editable(ActiveRow, ActiveCol) AndAlso _columns(ActiveCol).CellType = CellTypeEnum.TextBox
        End Function

        Friend Sub MoveTo(row As Integer, col As Integer)
            Dim otherRow As Boolean = row <> ActiveRow
            ActiveRow = row
            ActiveCol = col
            EnsureVisible(row, col)
            Invalidate()
            If otherRow Then RaiseEvent EnterRow(Me, New EnterRowEventArgs(row))
        End Sub

        ' Up or down to the next shown row, staying in the column.
        Private Sub MoveDown(delta As Integer)
            Dim r As Integer = ActiveRow + delta
            Do While r >= 1 AndAlso r < Rows
                If Editable(r, ActiveCol) Then MoveTo(r, ActiveCol) : Return
                r += delta
            Loop
        End Sub

        ' Left or right to the next input column; with wrap, on to the first one of the next rows.
        Private Sub MoveAcross(delta As Integer, wrap As Boolean)
            Dim r As Integer = ActiveRow
            Dim c As Integer = ActiveCol + delta
            Do While r < Rows
                Do While c >= _fixedCols AndAlso c < Cols
                    If Editable(r, c) Then MoveTo(r, c) : Return
                    c += delta
                Loop
                If Not wrap Then Return
                r += 1
                c = _fixedCols
            Loop
        End Sub

        Private Sub ShowEditor(editor As Control)
            Dim rc As Rectangle = CellRect(ActiveRow, ActiveCol)
            _editor = editor
            _editRow = ActiveRow
            _editCol = ActiveCol
            editor.Font = _font
            editor.SetBounds(rc.X + 1, rc.Y + Math.Max(0, (rc.Height - editor.Height) \ 2), rc.Width - 2, 0,
                             BoundsSpecified.Location Or BoundsSpecified.Width)
            editor.Visible = True
            editor.Focus()
        End Sub

        Private Sub BeginEdit(text As String)
            ShowEditor(_textBox)
            _textBox.Text = text
            _textBox.SelectionStart = text.Length
        End Sub

        ' Shows the column's ComboBox over the active cell, lets ComboDropDown fill it, and drops the list.
        Private Sub BeginCombo()
            Dim combo As System.Windows.Forms.ComboBox = ComboBox(ActiveCol)
            _quiet = True
            Try
                ShowEditor(combo)
                RaiseEvent ComboDropDown(Me, New ComboDropDownEventArgs(ActiveRow, ActiveCol))
                combo.SelectedIndex = -1
                combo.Text = _cells(ActiveRow)(ActiveCol).Text
            Finally
                _quiet = False
            End Try
            combo.DroppedDown = True
        End Sub

        ' Hides the editor, putting its text into the cell when commit is True.
        Private Sub EndEdit(commit As Boolean, Optional refocus As Boolean = True)
            If _editor Is Nothing Then Return
            Dim editor As Control = _editor
            _editor = Nothing
            If commit Then _cells(_editRow)(_editCol).Text = editor.Text
            If refocus AndAlso editor.ContainsFocus Then Focus()
            If TypeOf editor Is System.Windows.Forms.ComboBox Then DirectCast(editor, System.Windows.Forms.ComboBox).DroppedDown = False
            editor.Visible = False
            Invalidate()
        End Sub

        Private Sub ComboPicked(sender As Object, e As EventArgs)
            Dim combo As System.Windows.Forms.ComboBox = DirectCast(sender, System.Windows.Forms.ComboBox)
            If _quiet OrElse combo IsNot _editor OrElse combo.SelectedIndex < 0 Then Return
            _cells(_editRow)(_editCol).Text = combo.GetItemText(combo.SelectedItem)
            RaiseEvent ComboClick(Me, New ComboClickEventArgs())
        End Sub

        ' Enter and Escape, and Up and Down in the TextBox, act as on the grid itself.
        Private Sub EditorKeyDown(sender As Object, e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Enter, Keys.Escape
                Case Keys.Up, Keys.Down
                    If sender IsNot _textBox Then Return
                Case Else
                    Return
            End Select
            e.SuppressKeyPress = True
            OnKeyDown(e)
        End Sub

        Private Sub EditorKeyUp(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Down Then OnKeyUp(e)
        End Sub

        Private Sub EditorLeave(sender As Object, e As EventArgs)
            EndEdit(True, False)
        End Sub

    End Class

End Namespace
