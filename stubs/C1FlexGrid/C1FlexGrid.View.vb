' Replacement for the grid control C1.Win.C1FlexGrid.C1FlexGrid, written for this project from its
' callers. This part shows the grid's model in a DataGridView (virtual mode) that fills the control:
' the shown rows and columns, styles, node rows drawn across the row, the text editor laid over a
' cell, and the mouse events, raised as the grid's own with the same (client) coordinates after
' the cursor has moved to the clicked cell.
Imports System.Globalization

Namespace C1.Win.C1FlexGrid

    Partial Public Class C1FlexGrid
        Private _dgv As Surface
        Private _editor As EditBox
        ' Grid row/column of each DataGridView row/column. The empty add-new row comes after the rows.
        Private _shownRows As New List(Of Integer)
        Private _shownCols As New List(Of Integer)
        Private _redraw As Boolean = True
        Private _initializing, _dirty, _cursorDirty, _syncing, _inViewChange, _flushQueued, _editorLeaving As Boolean
        Private _extendLastCol As Boolean
        Private _scrollBars As ScrollBars = ScrollBars.Both
        Private _selectionMode As SelectionModeEnum
        Private _borderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.FixedSingle

        Private Sub CreateView()
            _dgv = New Surface(Me) With {
                .Dock = DockStyle.Fill, .VirtualMode = True, .ReadOnly = True,
                .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .AllowUserToResizeRows = False,
                .AllowUserToOrderColumns = False, .RowHeadersVisible = False, .MultiSelect = False,
                .EditMode = DataGridViewEditMode.EditProgrammatically, .StandardTab = True, .ShowCellToolTips = False,
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing}
            _editor = New EditBox(Me)
            Controls.Add(_dgv)
            Controls.Add(_editor)
            AddHandler _dgv.CellValueNeeded, AddressOf CellValueNeeded
            AddHandler _dgv.CellFormatting, AddressOf CellFormatting
            AddHandler _dgv.CellPainting, AddressOf CellPainting
            AddHandler _dgv.RowPostPaint, AddressOf RowPostPaint
            AddHandler _dgv.CurrentCellChanged, AddressOf CurrentCellChanged
            AddHandler _dgv.ColumnWidthChanged, AddressOf ColumnWidthChanged
            AddHandler _dgv.Scroll, Sub() FinishEdit(True, False)
            AddHandler _dgv.Resize, Sub() ExtendLast()
        End Sub

#Region "Display settings"
        ''' <summary>False holds the display until it is set back to True.</summary>
        Public Property Redraw As Boolean
            Get
                Return _redraw
            End Get
            Set(value As Boolean)
                _redraw = value
                LayoutChanged(False)
            End Set
        End Property

        ''' <summary>The last column widens to fill the grid.</summary>
        Public Property ExtendLastCol As Boolean
            Get
                Return _extendLastCol
            End Get
            Set(value As Boolean)
                _extendLastCol = value
                LayoutChanged(True)
            End Set
        End Property

        Public Property ScrollBars As ScrollBars
            Get
                Return _scrollBars
            End Get
            Set(value As ScrollBars)
                _scrollBars = value
                LayoutChanged(False)
            End Set
        End Property

        Public Property SelectionMode As SelectionModeEnum
            Get
                Return _selectionMode
            End Get
            Set(value As SelectionModeEnum)
                _selectionMode = value
                LayoutChanged(False)
            End Set
        End Property

        Public Shadows Property BorderStyle As Util.BaseControls.BorderStyleEnum
            Get
                Return _borderStyle
            End Get
            Set(value As Util.BaseControls.BorderStyleEnum)
                _borderStyle = value
                LayoutChanged(False)
            End Set
        End Property
#End Region

#Region "Keeping the DataGridView in step"
        Friend ReadOnly Property NewRowShown As Boolean
            Get
                Return _allowAddNew AndAlso _allowEditing AndAlso _view IsNot Nothing
            End Get
        End Property

        ''' <summary>The model changed; structural changes re-lay the rows and columns shown.</summary>
        Friend Sub LayoutChanged(structural As Boolean)
            If structural Then _dirty = True
            If _dgv Is Nothing OrElse Not _redraw OrElse _initializing OrElse IsDisposed Then Return
            If _inViewChange Then
                ' Inside the DataGridView's own cursor change: update once it has returned.
                If Not _flushQueued AndAlso IsHandleCreated Then
                    _flushQueued = True
                    BeginInvoke(New MethodInvoker(Sub()
                                                      _flushQueued = False
                                                      LayoutChanged(False)
                                                  End Sub))
                End If
                Return
            End If
            Flush()
        End Sub

        Private Sub ShowCursor()
            _cursorDirty = True
            LayoutChanged(False)
        End Sub

        Private Sub Flush()
            _syncing = True
            Try
                ' Only SelectionModeEnum.Cell keeps single-cell selection, and every other mode
                ' shows one whole row selected. C1FlexGrid, by contrast, lets its range, column
                ' and list-box modes select several cells, columns or rows.
                Dim mode As DataGridViewSelectionMode = If(_selectionMode = SelectionModeEnum.Cell, DataGridViewSelectionMode.CellSelect, DataGridViewSelectionMode.FullRowSelect)
                If _dgv.SelectionMode <> mode Then
                    _dgv.SelectionMode = mode
                    _cursorDirty = True
                End If
                If _dgv.ScrollBars <> _scrollBars Then _dgv.ScrollBars = _scrollBars
                ' Every border style other than FixedSingle draws no border at all here, while
                ' C1FlexGrid also draws its 3D and themed border styles.
                Dim border As Windows.Forms.BorderStyle = If(_borderStyle = Util.BaseControls.BorderStyleEnum.FixedSingle, Windows.Forms.BorderStyle.FixedSingle, Windows.Forms.BorderStyle.None)
                If _dgv.BorderStyle <> border Then _dgv.BorderStyle = border
                Dim back As Color = Opaque(Styles.EmptyArea.BackColor)
                If _dgv.BackgroundColor <> back Then _dgv.BackgroundColor = back
            Finally
                _syncing = False
            End Try
            If _dirty Then SyncView()
            If _cursorDirty Then SyncCursor()
            _dgv.Invalidate()
        End Sub

        ''' <summary>Columns shown (visible, width not 0) and rows shown (visible, not under a collapsed node).</summary>
        Private Sub SyncView()
            _dirty = False
            _cursorDirty = True
            _syncing = True
            Try
                Dim cols As List(Of Integer) = ShownCols()
                Dim same As Boolean = cols.Count = _dgv.ColumnCount AndAlso
                    Enumerable.Range(0, cols.Count).All(Function(i) _shownCols(i) = cols(i) AndAlso TypeOf _dgv.Columns(i) Is DataGridViewCheckBoxColumn = Me.Cols(cols(i)).IsCheck)
                If Not same Then
                    _dgv.RowCount = 0
                    _dgv.Columns.Clear()
                    For Each c As Integer In cols
                        Dim dc As DataGridViewColumn = If(Me.Cols(c).IsCheck, New DataGridViewCheckBoxColumn(), CType(New DataGridViewTextBoxColumn(), DataGridViewColumn))
                        dc.SortMode = DataGridViewColumnSortMode.NotSortable
                        dc.MinimumWidth = 2
                        _dgv.Columns.Add(dc)
                    Next
                End If
                _shownCols = cols
                For i As Integer = 0 To cols.Count - 1
                    _dgv.Columns(i).HeaderText = Me.Cols(cols(i)).Caption
                    _dgv.Columns(i).Width = ColWidth(cols(i))
                    _dgv.Columns(i).Frozen = cols(i) < Me.Cols.Fixed
                Next

                Dim rows As New List(Of Integer)
                Dim hideBelow As Integer = -1  ' level of the collapsed node whose rows are hidden
                ' Only the first fixed row becomes the DataGridView's column header. Any further
                ' fixed rows are listed with the data rows and scroll away with them, whereas
                ' C1FlexGrid keeps all of its fixed rows in view at the top.
                For r As Integer = If(Me.Rows.Fixed > 0, 1, 0) To Me.Rows.Count - 1
                    Dim rw As Row = Me.Rows(r)
                    If rw.IsNode Then
                        If hideBelow >= 0 AndAlso rw.Node.Level > hideBelow Then Continue For
                        hideBelow = If(rw.Node.Expanded, -1, rw.Node.Level)
                    ElseIf hideBelow >= 0 Then
                        Continue For
                    End If
                    If rw.Visible Then rows.Add(r)
                Next
                _shownRows = rows
                Dim total As Integer = If(cols.Count = 0, 0, rows.Count + If(NewRowShown, 1, 0))
                _dgv.ColumnHeadersVisible = Me.Rows.Fixed > 0
                If Me.Rows.Fixed > 0 Then _dgv.ColumnHeadersHeight = RowHeight(0)
                _dgv.RowTemplate.Height = Math.Max(3, Me.Rows.DefaultSize)
                If _dgv.RowCount <> total Then _dgv.RowCount = total
                For i As Integer = 0 To total - 1
                    Dim h As Integer = If(i < rows.Count, RowHeight(rows(i)), Math.Max(3, Me.Rows.DefaultSize))
                    If _dgv.Rows(i).Height <> h Then _dgv.Rows(i).Height = h
                Next
            Finally
                _syncing = False
            End Try
            ExtendLast()
        End Sub

        ''' <summary>Puts the DataGridView's current cell (and selection) on the grid's cursor.</summary>
        Private Sub SyncCursor()
            _cursorDirty = False
            _syncing = True
            Try
                Dim dr As Integer = If(_row = Rows.Count AndAlso NewRowShown, _shownRows.Count, _shownRows.IndexOf(_row))
                Dim dc As Integer = _shownCols.IndexOf(_col)
                If dc < 0 Then dc = Math.Max(0, _shownCols.FindIndex(Function(c) c >= Cols.Fixed))
                If _row >= 0 AndAlso dr >= 0 AndAlso dr < _dgv.RowCount AndAlso dc < _dgv.ColumnCount Then
                    Dim cell As DataGridViewCell = _dgv(dc, dr)
                    If _dgv.CurrentCell IsNot cell Then _dgv.CurrentCell = cell
                    _dgv.ClearSelection()
                    If _selectionMode = SelectionModeEnum.Cell Then cell.Selected = True Else _dgv.Rows(dr).Selected = True
                Else
                    If _dgv.CurrentCell IsNot Nothing Then _dgv.CurrentCell = Nothing
                    _dgv.ClearSelection()
                End If
            Finally
                _syncing = False
            End Try
        End Sub

        Private Function ShownCols() As List(Of Integer)
            Return Enumerable.Range(0, Cols.Count).Where(Function(c) Cols(c).Visible AndAlso Cols(c).Width <> 0).ToList()
        End Function

        Private Function ShownRow(i As Integer) As Integer
            Return If(i >= 0 AndAlso i < _shownRows.Count AndAlso _shownRows(i) < Rows.Count, _shownRows(i), -1)
        End Function

        Private Function ShownCol(i As Integer) As Integer
            Return If(i >= 0 AndAlso i < _shownCols.Count AndAlso _shownCols(i) < Cols.Count, _shownCols(i), -1)
        End Function

        Private Function ColWidth(c As Integer) As Integer
            Dim w As Integer = Cols(c).Width
            ' A negative width, meaning the default size, becomes a fixed 8 pixels for fixed
            ' columns or 80 pixels for the others. C1FlexGrid instead takes the column
            ' collection's default size.
            If w < 0 Then w = If(c < Cols.Fixed, 8, 80)
            Return Math.Max(2, w)
        End Function

        Private Function RowHeight(r As Integer) As Integer
            Return Math.Max(4, If(Rows(r).Height > 0, Rows(r).Height, Rows.DefaultSize))
        End Function

        ''' <summary>With ExtendLastCol the last column shown takes up the width left over.</summary>
        Private Sub ExtendLast()
            If Not _extendLastCol OrElse _dgv.ColumnCount = 0 OrElse _shownCols.Count <> _dgv.ColumnCount Then Return
            Dim last As Integer = _dgv.ColumnCount - 1
            Dim others As Integer = Enumerable.Range(0, last).Sum(Function(i) _dgv.Columns(i).Width)
            Dim height As Integer = _dgv.Rows.GetRowsHeight(DataGridViewElementStates.Visible) + If(_dgv.ColumnHeadersVisible, _dgv.ColumnHeadersHeight, 0)
            Dim room As Integer = _dgv.ClientSize.Width - others - 3 - If(height > _dgv.ClientSize.Height, SystemInformation.VerticalScrollBarWidth, 0)
            Dim w As Integer = Math.Max(ColWidth(_shownCols(last)), room)
            If _dgv.Columns(last).Width = w Then Return
            _syncing = True
            _dgv.Columns(last).Width = w
            _syncing = False
        End Sub

        Private Function Opaque(c As Color) As Color
            If c.IsEmpty Then Return SystemColors.AppWorkspace
            If c.A = 255 Then Return c
            Dim p As Color = If(Parent Is Nothing, SystemColors.Control, Parent.BackColor)
            Return If(p.A = 255, p, SystemColors.Control)
        End Function

        ''' <summary>The next (delta 1) or previous shown row, the add-new row included.</summary>
        Friend Function NextRow(row As Integer, delta As Integer) As Integer
            Dim list As List(Of Integer) = _shownRows.Where(Function(r) r >= Rows.Fixed).ToList()
            If NewRowShown Then list.Add(Rows.Count)
            Dim i As Integer = list.IndexOf(row)
            If i < 0 Then Return row
            Return list(Math.Max(0, Math.Min(list.Count - 1, i + delta)))
        End Function

        Friend Function IsRowSelected(row As Integer) As Boolean
            Return row = _row
        End Function

        ''' <summary>The user moved the DataGridView's current cell (keys): the grid's cursor follows.</summary>
        Private Sub CurrentCellChanged(sender As Object, e As EventArgs)
            If _syncing OrElse _dgv.CurrentCell Is Nothing Then Return
            Dim dr As Integer = _dgv.CurrentCell.RowIndex
            Dim r As Integer = If(dr = _shownRows.Count AndAlso NewRowShown, Rows.Count, ShownRow(dr))
            Dim c As Integer = ShownCol(_dgv.CurrentCell.ColumnIndex)
            If r < 0 OrElse c < 0 Then Return
            _inViewChange = True
            Try
                MoveTo(r, c, True)
            Finally
                _inViewChange = False
            End Try
        End Sub

        Private Sub ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs)
            If _syncing Then Return
            Dim c As Integer = ShownCol(e.Column.Index)
            If c >= 0 Then Cols(c).SetWidthQuietly(e.Column.Width)
            ExtendLast()
        End Sub
#End Region

#Region "Painting"
        ''' <summary>The text a cell shows: its value, numbers and dates through the column's Format.</summary>
        Private Shared Function ShowText(v As Object, format As String) As String
            If v Is Nothing OrElse v Is DBNull.Value Then Return ""
            If Not String.IsNullOrEmpty(format) AndAlso TypeOf v Is IFormattable Then Return DirectCast(v, IFormattable).ToString(format, CultureInfo.CurrentCulture)
            Return v.ToString()
        End Function

        ''' <summary>The look of a cell: Normal, then fixed, node, row and cell styles over it.</summary>
        Private Function LookOf(r As Integer, c As Integer, ByRef noBorder As Boolean) As CellStyle
            Dim chain As New List(Of CellStyle) From {Styles.Normal}
            If c < Cols.Fixed OrElse (r >= 0 AndAlso r < Rows.Fixed) Then chain.Add(Styles.Fixed)
            If r >= 0 Then
                Dim rw As Row = Rows(r), cs As CellStyle = Nothing
                If rw.IsNode Then chain.Add(Styles(CellStyleEnum.Subtotal0))
                If rw.Style IsNot Nothing Then chain.Add(rw.Style)
                If rw.CellStyles.TryGetValue(Cols(c), cs) Then chain.Add(cs)
            End If
            Dim result As New CellStyle(Nothing) With {.Font = Font}
            noBorder = False
            For Each s As CellStyle In chain
                If Not s.BackColor.IsEmpty Then result.BackColor = s.BackColor
                If Not s.ForeColor.IsEmpty Then result.ForeColor = s.ForeColor
                If s.Font IsNot Nothing Then result.Font = s.Font
                If s.Border.IsSet Then noBorder = s.Border.Style = BorderStyleEnum.None
            Next
            Return result
        End Function

        Private Sub CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs)
            Dim r As Integer = ShownRow(e.RowIndex), c As Integer = ShownCol(e.ColumnIndex)
            If r < 0 OrElse c < 0 OrElse Rows(r).IsNode Then Return
            Dim v As Object = GetValue(r, c)
            If Cols(c).IsCheck Then
                e.Value = TypeOf v Is Boolean AndAlso CBool(v)
            Else
                e.Value = ShowText(v, Cols(c).Format)
            End If
        End Sub

        Private Sub CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
            Dim r As Integer = ShownRow(e.RowIndex), c As Integer = ShownCol(e.ColumnIndex)
            If c < 0 Then Return
            Dim noBorder As Boolean, look As CellStyle = LookOf(r, c, noBorder)
            e.CellStyle.BackColor = Opaque(look.BackColor)
            e.CellStyle.Font = look.Font
            e.CellStyle.SelectionBackColor = If(Styles.Highlight.BackColor.IsEmpty, SystemColors.Highlight, Opaque(Styles.Highlight.BackColor))
            e.CellStyle.SelectionForeColor = If(Styles.Highlight.ForeColor.IsEmpty, look.ForeColor, Styles.Highlight.ForeColor)
            If look.ForeColor.A = 0 Then
                ' A transparent text colour hides the text: it takes the background's colour.
                e.CellStyle.ForeColor = e.CellStyle.BackColor
                e.CellStyle.SelectionForeColor = e.CellStyle.SelectionBackColor
            Else
                e.CellStyle.ForeColor = look.ForeColor
            End If
            Dim dc As DataColumn = Cols(c).DataColumn
            Dim numeric As Boolean = dc IsNot Nothing AndAlso dc.DataType.IsPrimitive AndAlso dc.DataType IsNot GetType(Boolean) OrElse dc IsNot Nothing AndAlso dc.DataType Is GetType(Decimal)
            ' Only CenterCenter, and check-box columns, are honoured as explicit alignments. Every
            ' other TextAlign value falls back to numbers on the right and text on the left, while
            ' C1FlexGrid applies each of its left, right, top and bottom alignments as set.
            e.CellStyle.Alignment = If(Cols(c).TextAlign = TextAlignEnum.CenterCenter OrElse Cols(c).IsCheck, DataGridViewContentAlignment.MiddleCenter,
                If(numeric, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.MiddleLeft))
        End Sub

        ''' <summary>Node rows are painted flat (text comes in RowPostPaint); border-less cells without grid lines.</summary>
        Private Sub CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs)
            Dim r As Integer = ShownRow(e.RowIndex), c As Integer = ShownCol(e.ColumnIndex)
            If r < 0 OrElse c < 0 Then Return
            Dim noBorder As Boolean, look As CellStyle = LookOf(r, c, noBorder)
            Dim node As Boolean = Rows(r).IsNode
            If Not node AndAlso Not noBorder Then Return
            Dim selected As Boolean = Not node AndAlso (e.State And DataGridViewElementStates.Selected) <> 0
            Dim back As Color = If(selected, e.CellStyle.SelectionBackColor, Opaque(look.BackColor))
            Using b As New SolidBrush(back)
                e.Graphics.FillRectangle(b, e.CellBounds)
            End Using
            If node Then
                Using p As New Pen(_dgv.GridColor)
                    e.Graphics.DrawLine(p, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right, e.CellBounds.Bottom - 1)
                End Using
            Else
                e.Paint(e.CellBounds, DataGridViewPaintParts.ContentForeground)
            End If
            e.Handled = True
        End Sub

        ''' <summary>A node row shows a +/- box and its tree-column text from the tree column to the row's end.</summary>
        Private Sub RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs)
            Dim r As Integer = ShownRow(e.RowIndex)
            If r < 0 OrElse Not Rows(r).IsNode Then Return
            Dim rw As Row = Rows(r), tc As Integer = TreeCol(rw)
            Dim dc As Integer = _shownCols.IndexOf(tc)
            If dc < 0 Then dc = _shownCols.FindIndex(Function(c) c >= Cols.Fixed)
            If dc < 0 Then Return
            Dim cell As Rectangle = _dgv.GetCellDisplayRectangle(dc, e.RowIndex, False)
            Dim x As Integer = If(cell.Width > 0, cell.X, e.RowBounds.X)
            Dim noBorder As Boolean, look As CellStyle = LookOf(r, _shownCols(dc), noBorder)
            Dim fore As Color = If(look.ForeColor.A = 0, SystemColors.WindowText, look.ForeColor)
            Dim box As New Rectangle(x + 3, e.RowBounds.Y + (e.RowBounds.Height - 9) \ 2, 8, 8)
            Using p As New Pen(fore)
                e.Graphics.DrawRectangle(p, box)
                e.Graphics.DrawLine(p, box.X + 2, box.Y + 4, box.Right - 2, box.Y + 4)
                If Not rw.Node.Expanded Then e.Graphics.DrawLine(p, box.X + 4, box.Y + 2, box.X + 4, box.Bottom - 2)
            End Using
            Dim text As String = ShowText(If(tc < Cols.Count, GetValue(r, tc), rw.Caption), Nothing)
            TextRenderer.DrawText(e.Graphics, text, look.Font, New Rectangle(x + 15, e.RowBounds.Y, Math.Max(0, e.RowBounds.Right - x - 15), e.RowBounds.Height),
                                  fore, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
        End Sub
#End Region

#Region "Hit testing, editor placement"
        ''' <summary>The cell under a point in the grid's client coordinates (those of its mouse events).</summary>
        Public Function HitTest(x As Integer, y As Integer) As HitTestInfo
            Dim h As DataGridView.HitTestInfo = _dgv.HitTest(x - _dgv.Left, y - _dgv.Top)
            Dim c As Integer = ShownCol(h.ColumnIndex)
            Dim r As Integer = If(h.Type = DataGridViewHitTestType.ColumnHeader AndAlso Rows.Fixed > 0, 0, ShownRow(h.RowIndex))
            ' Anything but a data cell gives type 0 here, and a fixed-column cell still counts as
            ' Cell. C1FlexGrid reports header, resize and other areas by their own hit-test types.
            Dim type As HitTestTypeEnum = If(h.Type = DataGridViewHitTestType.Cell AndAlso r >= 0 AndAlso c >= 0, HitTestTypeEnum.Cell, CType(0, HitTestTypeEnum))
            Return New HitTestInfo(type, r, c)
        End Function

        ''' <summary>A left click on a cell moves the cursor there (a fixed column keeps the column) and flips a check box.</summary>
        Private Sub ClickCell(dgvRow As Integer, dgvCol As Integer)
            Dim r As Integer = If(dgvRow = _shownRows.Count AndAlso NewRowShown, Rows.Count, ShownRow(dgvRow))
            Dim c As Integer = ShownCol(dgvCol)
            If r < 0 OrElse c < 0 Then Return
            If c < Cols.Fixed Then c = If(_col >= Cols.Fixed, _col, c)
            MoveTo(r, c, False)
            If c >= 0 AndAlso c < Cols.Count AndAlso Cols(c).IsCheck Then BeginEdit(r, c, Nothing)
        End Sub

        Private Sub DoubleClickCell(x As Integer, y As Integer)
            Dim h As HitTestInfo = HitTest(x, y)
            If (h.Type = HitTestTypeEnum.Cell AndAlso h.Row = _row AndAlso h.Col = _col AndAlso Not Cols(_col).IsCheck) OrElse
               (_row = Rows.Count AndAlso NewRowShown) Then BeginEdit(_row, _col, Nothing)
        End Sub

        Private Function ShowEditor(row As Integer, col As Integer, text As String, selectAll As Boolean) As Boolean
            If _dirty Then SyncView()
            Dim dr As Integer = _shownRows.IndexOf(row), dc As Integer = _shownCols.IndexOf(col)
            If dr < 0 OrElse dc < 0 Then Return False
            SyncCursor()
            Dim rect As Rectangle = _dgv.GetCellDisplayRectangle(dc, dr, False)
            If rect.Width <= 0 OrElse rect.Height <= 0 Then Return False
            Dim noBorder As Boolean
            _editor.Font = LookOf(row, col, noBorder).Font
            _editor.Bounds = New Rectangle(rect.X + _dgv.Left, rect.Y + _dgv.Top, rect.Width - 1, rect.Height - 1)
            _editor.Text = text
            _editor.Visible = True
            _editor.BringToFront()
            _editor.Focus()
            If selectAll Then _editor.SelectAll() Else _editor.SelectionStart = _editor.TextLength
            Return True
        End Function

        Private Sub HideEditor(focusGrid As Boolean)
            If focusGrid OrElse (_editor.Focused AndAlso Not _editorLeaving) Then _dgv.Focus()
            _editor.Visible = False
        End Sub
#End Region

        ''' <summary>The DataGridView: clicks on cells are handled by the grid, then raised as the grid's events.</summary>
        Private Class Surface
            Inherits DataGridView
            Private ReadOnly _g As C1FlexGrid

            Public Sub New(g As C1FlexGrid)
                _g = g
                DoubleBuffered = True
            End Sub

            Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
                _g.FinishEdit(True, False)
                Dim h As DataGridView.HitTestInfo = HitTest(e.X, e.Y)
                If h.Type = DataGridViewHitTestType.Cell Then
                    If Not Focused Then Focus()
                    If e.Button = MouseButtons.Left Then _g.ClickCell(h.RowIndex, h.ColumnIndex)
                Else
                    MyBase.OnMouseDown(e)
                End If
                _g.OnMouseDown(Moved(e))
            End Sub

            Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
                MyBase.OnMouseUp(e)
                _g.OnMouseUp(Moved(e))
            End Sub

            Protected Overrides Sub OnClick(e As EventArgs)
                MyBase.OnClick(e)
                _g.OnClick(e)
            End Sub

            Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
                MyBase.OnMouseClick(e)
                _g.OnMouseClick(Moved(e))
            End Sub

            Protected Overrides Sub OnDoubleClick(e As EventArgs)
                MyBase.OnDoubleClick(e)
                _g.OnDoubleClick(e)
            End Sub

            Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
                MyBase.OnMouseDoubleClick(e)
                _g.OnMouseDoubleClick(Moved(e))
                If e.Button = MouseButtons.Left Then _g.DoubleClickCell(e.X + Left, e.Y + Top)
            End Sub

            ''' <summary>The same event in the grid's coordinates (the DataGridView sits at the grid's origin).</summary>
            Private Function Moved(e As MouseEventArgs) As MouseEventArgs
                If Left = 0 AndAlso Top = 0 Then Return e
                Return New MouseEventArgs(e.Button, e.Clicks, e.X + Left, e.Y + Top, e.Delta)
            End Function

            Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
                If HandleMoveKey(keyData) Then Return True
                Return MyBase.ProcessDialogKey(keyData)
            End Function

            Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
                If HandleMoveKey(e.KeyData) Then
                    e.Handled = True
                ElseIf e.KeyCode = Keys.Delete AndAlso _g.AllowDelete Then
                    _g.DeleteCurrentRow()
                    e.Handled = True
                Else
                    MyBase.OnKeyDown(e)
                End If
            End Sub

            ''' <summary>Typing on a cell opens its editor with the typed character.</summary>
            Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
                If Not Char.IsControl(e.KeyChar) AndAlso _g.Row >= 0 AndAlso _g.Col >= 0 Then
                    _g.BeginEdit(_g.Row, _g.Col, e.KeyChar.ToString())
                    e.Handled = True
                Else
                    MyBase.OnKeyPress(e)
                End If
            End Sub

            Private Function HandleMoveKey(keyData As Keys) As Boolean
                If keyData = Keys.Enter Then
                    _g.KeyMove(_g.KeyActionEnter, False)
                    Return True
                End If
                If (keyData And Keys.KeyCode) = Keys.Tab AndAlso _g.KeyActionTab = KeyActionEnum.MoveAcross Then
                    _g.KeyMove(KeyActionEnum.MoveAcross, (keyData And Keys.Shift) = Keys.Shift)
                    Return True
                End If
                Return False
            End Function
        End Class

        ''' <summary>The cell editor: a text box laid over the cell being edited.</summary>
        Private Class EditBox
            Inherits TextBox
            Private ReadOnly _g As C1FlexGrid

            Public Sub New(g As C1FlexGrid)
                _g = g
                Visible = False
                TabStop = False
                AutoSize = False
                BorderStyle = Windows.Forms.BorderStyle.None
            End Sub

            Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
                Select Case keyData And Keys.KeyCode
                    Case Keys.Enter, Keys.Tab, Keys.Escape, Keys.Up, Keys.Down
                        Return True
                End Select
                Return MyBase.IsInputKey(keyData)
            End Function

            Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
                _g.EditorKeyDown(e)
                If Not e.Handled Then MyBase.OnKeyDown(e)
            End Sub

            Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
                If e.KeyChar = ChrW(13) OrElse e.KeyChar = ChrW(9) OrElse e.KeyChar = ChrW(27) Then
                    e.Handled = True
                Else
                    MyBase.OnKeyPress(e)
                End If
            End Sub

            ''' <summary>Focus going to another control of the form ends the edit, keeping the text.</summary>
            Protected Overrides Sub OnLeave(e As EventArgs)
                MyBase.OnLeave(e)
                _g._editorLeaving = True
                Try
                    _g.FinishEdit(True, False)
                Finally
                    _g._editorLeaving = False
                End Try
            End Sub
        End Class

    End Class

End Namespace
