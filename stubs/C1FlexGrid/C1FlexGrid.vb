' Replacement for the grid control C1.Win.C1FlexGrid.C1FlexGrid, written for this project from its
' callers. This part is the grid's model: binding to a DataTable, cell values, the cursor, node
' rows from Subtotal, editing rules and events. C1FlexGrid.View.vb shows it in a DataGridView.
Imports System.ComponentModel
Imports System.Globalization

Namespace C1.Win.C1FlexGrid

    Partial Public Class C1FlexGrid
        Inherits UserControl
        Implements ISupportInitialize

        Private _source As Object
        Private _view As DataView
        Private _row As Integer = -1
        Private _col As Integer = -1
        Private _allowEditing As Boolean = True
        Private _allowAddNew As Boolean

        Public Event AfterDataRefresh As ListChangedEventHandler
        Public Event AfterAddRow As RowColEventHandler
        Public Event StartEdit As RowColEventHandler
        Public Event AfterEdit As RowColEventHandler
        Public Event KeyDownEdit As KeyEditEventHandler
        Public Event RowColChange As EventHandler
        Public Event AfterRowColChange As RangeEventHandler

        Public Sub New()
            Rows = New RowCollection(Me)
            Cols = New ColumnCollection(Me)
            Styles = New CellStyleCollection(Me)
            Tree = New GridTree(Me)
            Rows.Count = 1
            Cols.Count = 1
            CreateView()
            LayoutChanged(True)
        End Sub

        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Cols As ColumnCollection
        Public ReadOnly Property Styles As CellStyleCollection
        Public ReadOnly Property Tree As GridTree

#Region "Settings kept as given (designer and display options)"
        Public Property ColumnInfo As String
        Public Property StyleInfo As String
        Public Property DragMode As DragModeEnum
        Public Property AllowSorting As AllowSortingEnum
        Public Property AllowMerging As AllowMergingEnum
        Public Property AllowDelete As Boolean
        Public Property KeyActionEnter As KeyActionEnum
        Public Property KeyActionTab As KeyActionEnum

        Public Property AllowEditing As Boolean
            Get
                Return _allowEditing
            End Get
            Set(value As Boolean)
                _allowEditing = value
                LayoutChanged(True)
            End Set
        End Property

        ''' <summary>A bound grid shows an empty row at the bottom; editing it adds a row to the table.</summary>
        Public Property AllowAddNew As Boolean
            Get
                Return _allowAddNew
            End Get
            Set(value As Boolean)
                _allowAddNew = value
                LayoutChanged(True)
            End Set
        End Property
#End Region

#Region "Binding"
        ''' <summary>
        ''' A DataTable (or DataView): one column per table column after the fixed ones, one row per
        ''' row of the table's view after the fixed rows. Raises AfterDataRefresh.
        ''' </summary>
        Public Property DataSource As Object
            Get
                Return _source
            End Get
            Set(value As Object)
                FinishEdit(True, False)
                If _view IsNot Nothing Then RemoveHandler _view.ListChanged, AddressOf ListChanged
                _source = value
                _view = If(TryCast(value, DataView), TryCast(value, DataTable)?.DefaultView)
                If _view IsNot Nothing Then AddHandler _view.ListChanged, AddressOf ListChanged
                BuildCols(False)
                BuildRows(False)
                _row = If(Rows.Count > Rows.Fixed, Rows.Fixed, -1)
                _col = If(Cols.Count > Cols.Fixed, Cols.Fixed, -1)
                LayoutChanged(True)
                RaiseEvent AfterDataRefresh(Me, New ListChangedEventArgs(ListChangedType.Reset, -1))
            End Set
        End Property

        ''' <summary>The fixed columns, then one per table column (the data columns kept when keepData).</summary>
        Private Sub BuildCols(keepData As Boolean)
            Dim fixedCols As List(Of Column) = Cols.List.Where(Function(c) c.DataColumn Is Nothing).Take(Cols.Fixed).ToList()
            While fixedCols.Count < Cols.Fixed
                fixedCols.Add(New Column(Me, Nothing))
            End While
            Dim dataCols As List(Of Column) = Cols.List.Where(Function(c) c.DataColumn IsNot Nothing).ToList()
            If Not keepData Then
                dataCols.Clear()
                If _view IsNot Nothing Then
                    For Each dc As DataColumn In _view.Table.Columns
                        dataCols.Add(New Column(Me, dc))
                    Next
                End If
            End If
            Cols.List.Clear()
            Cols.List.AddRange(fixedCols)
            Cols.List.AddRange(dataCols)
        End Sub

        ''' <summary>Fixed rows, then the view's rows. Keeping reuses the Row of each DataRow; node rows go.</summary>
        Private Sub BuildRows(keep As Boolean)
            Dim old As New Dictionary(Of DataRow, Row)
            If keep Then
                For Each r As Row In Rows.List
                    If r.DataRow IsNot Nothing Then old(r.DataRow) = r
                Next
            End If
            Dim list As New List(Of Row)
            For i As Integer = 0 To Rows.Fixed - 1
                list.Add(If(i < Rows.List.Count AndAlso Rows.List(i).DataRow Is Nothing AndAlso Not Rows.List(i).IsNode, Rows.List(i), New Row(Me)))
            Next
            If _view IsNot Nothing Then
                For Each drv As DataRowView In _view
                    Dim r As Row = Nothing
                    If Not old.TryGetValue(drv.Row, r) Then r = New Row(Me) With {.DataRow = drv.Row}
                    list.Add(r)
                Next
            End If
            Rows.List.Clear()
            Rows.List.AddRange(list)
            RowsChanged()
        End Sub

        Private Sub ListChanged(sender As Object, e As ListChangedEventArgs)
            Select Case e.ListChangedType
                Case ListChangedType.ItemChanged
                    LayoutChanged(False)
                Case ListChangedType.ItemAdded, ListChangedType.ItemDeleted, ListChangedType.ItemMoved, ListChangedType.Reset
                    FinishEdit(True, False)
                    BuildRows(True)
                    RaiseEvent AfterDataRefresh(Me, e)
            End Select
        End Sub

        ''' <summary>Rows.Fixed or Cols.Fixed changed: a bound grid rebuilds its rows or columns.</summary>
        Friend Sub FixedChanged()
            If _view IsNot Nothing Then
                BuildCols(True)
                BuildRows(True)
            Else
                If Rows.Count < Rows.Fixed Then Rows.Count = Rows.Fixed
                If Cols.Count < Cols.Fixed Then Cols.Count = Cols.Fixed
            End If
            LayoutChanged(True)
        End Sub

        ''' <summary>After rows were added or removed: renumbers them and keeps the cursor on a row.</summary>
        Friend Sub RowsChanged()
            Rows.Renumber()
            If _row >= Rows.Count AndAlso Not (_row = Rows.Count AndAlso NewRowShown) Then _row = Rows.Count - 1
            If _row < Rows.Fixed Then _row = -1
            LayoutChanged(True)
        End Sub
#End Region

#Region "Cells"
        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Return GetValue(row, col)
            End Get
            Set(value As Object)
                SetValue(row, col, value)
            End Set
        End Property

        Default Public Property Item(row As Integer, colName As String) As Object
            Get
                Return GetValue(row, ColIndex(colName))
            End Get
            Set(value As Object)
                SetValue(row, ColIndex(colName), value)
            End Set
        End Property

        Private Function ColIndex(name As String) As Integer
            Return Cols(name).Index
        End Function

        ''' <summary>
        ''' Row 0 (when fixed) holds the captions; a bound cell reads its DataRow (DBNull stays
        ''' DBNull); a node row shows its caption in the tree column; other cells hold their own value.
        ''' </summary>
        Friend Function GetValue(row As Integer, col As Integer) As Object
            Dim r As Row = Rows(row), c As Column = Cols(col)
            If row = 0 AndAlso Rows.Fixed > 0 Then Return c.Caption
            If r.DataRow IsNot Nothing AndAlso c.DataColumn IsNot Nothing Then Return r.DataRow(c.DataColumn)
            Dim v As Object = Nothing
            If r.Values.TryGetValue(c, v) Then Return v
            If r.IsNode AndAlso col = TreeCol(r) Then Return r.Caption
            Return Nothing
        End Function

        Friend Sub SetValue(row As Integer, col As Integer, value As Object)
            Dim r As Row = Rows(row), c As Column = Cols(col)
            If row = 0 AndAlso Rows.Fixed > 0 Then
                c.Caption = If(value Is Nothing, "", value.ToString())
            ElseIf r.DataRow IsNot Nothing AndAlso c.DataColumn IsNot Nothing Then
                r.DataRow(c.DataColumn) = ToColumnValue(c.DataColumn, value)
            Else
                r.Values(c) = value
                LayoutChanged(False)
            End If
        End Sub

        ''' <summary>Text typed for a number, date or flag column becomes that type; blank becomes DBNull.</summary>
        Private Shared Function ToColumnValue(dc As DataColumn, value As Object) As Object
            If value Is Nothing Then Return DBNull.Value
            Dim s As String = TryCast(value, String)
            If s Is Nothing OrElse dc.DataType Is GetType(String) Then Return value
            If s.Trim() = "" Then Return DBNull.Value
            Return Convert.ChangeType(s.Trim(), dc.DataType, CultureInfo.CurrentCulture)
        End Function

        ''' <summary>The column showing a node row's caption: Tree.Column, else the grouped column.</summary>
        Friend Function TreeCol(r As Row) As Integer
            Return If(Tree.Column >= 0 AndAlso Tree.Column < Cols.Count, Tree.Column, r.GroupCol)
        End Function

        Public Sub SetCellStyle(row As Integer, col As Integer, style As CellStyle)
            Rows(row).CellStyles(Cols(col)) = style
            LayoutChanged(False)
        End Sub

        ''' <summary>The cell's own style, else its row's style, else Styles.Normal.</summary>
        Public Function GetCellStyle(row As Integer, col As Integer) As CellStyle
            Dim r As Row = Rows(row), s As CellStyle = Nothing
            If r.CellStyles.TryGetValue(Cols(col), s) Then Return s
            Return If(r.Style, Styles.Normal)
        End Function
#End Region

#Region "Grouping"
        ''' <summary>
        ''' Inserts a node row of the given level before each run of equal values in column
        ''' groupOn, captioned String.Format(caption, value). Only AggregateEnum.None is used, so
        ''' nothing is totalled in totalOn.
        ''' </summary>
        Public Sub Subtotal(aggregate As AggregateEnum, level As Integer, groupOn As Integer, totalOn As Integer, caption As String)
            Dim i As Integer = Rows.Fixed
            While i < Rows.List.Count
                If Rows.List(i).IsNode Then
                    i += 1
                    Continue While
                End If
                Dim key As Object = GetValue(i, groupOn)
                Dim node As New Row(Me) With {.GroupCol = groupOn, .Caption = String.Format(caption, key)}
                node.MakeNode(level)
                Rows.List.Insert(i, node)
                i += 1
                While i < Rows.List.Count AndAlso Not Rows.List(i).IsNode AndAlso Object.Equals(GetValue(i, groupOn), key)
                    i += 1
                End While
            End While
            RowsChanged()
        End Sub
#End Region

#Region "Cursor"
        ''' <summary>The current row; -1 when there is none.</summary>
        Public Property Row As Integer
            Get
                Return _row
            End Get
            Set(value As Integer)
                MoveTo(value, _col, False)
            End Set
        End Property

        ''' <summary>The current column; -1 when there is none.</summary>
        Public Property Col As Integer
            Get
                Return _col
            End Get
            Set(value As Integer)
                MoveTo(_row, value, False)
            End Set
        End Property

        ''' <summary>Moves the cursor, ending any edit, and raises RowColChange and AfterRowColChange.</summary>
        Friend Sub MoveTo(row As Integer, col As Integer, fromView As Boolean)
            Dim last As Integer = If(NewRowShown, Rows.Count, Rows.Count - 1)
            If row < Rows.Fixed OrElse row > last Then row = -1
            If col >= Cols.Count Then col = Cols.Count - 1
            If row = _row AndAlso col = _col Then Return
            FinishEdit(True, False)
            _row = row
            _col = col
            If Not fromView Then ShowCursor()
            RaiseEvent RowColChange(Me, EventArgs.Empty)
            RaiseEvent AfterRowColChange(Me, New RangeEventArgs())
        End Sub
#End Region

#Region "Editing"
        Private _editing As Boolean
        Private _editRow, _editCol As Integer
        Private _editText As String

        ''' <summary>The control editing the current cell, Nothing when no cell is being edited.</summary>
        Public ReadOnly Property Editor As Control
            Get
                Return If(_editing, _editor, Nothing)
            End Get
        End Property

        ''' <summary>Moves to the cell and opens its editor, if the cell may be edited.</summary>
        Public Sub StartEditing(row As Integer, col As Integer)
            FinishEdit(True, False)
            If col < 0 OrElse col >= Cols.Count Then Return
            If row = Rows.Count AndAlso NewRowShown Then row = AddNewRow(col)
            If row < Rows.Fixed OrElse row >= Rows.Count Then Return
            MoveTo(row, col, False)
            BeginEdit(row, col, Nothing)
        End Sub

        Private Function CanEdit(row As Integer, col As Integer) As Boolean
            If Not _allowEditing OrElse row < Rows.Fixed OrElse row >= Rows.Count OrElse col < Cols.Fixed OrElse col >= Cols.Count Then Return False
            Dim r As Row = Rows(row), c As Column = Cols(col)
            Return Not r.IsNode AndAlso r.AllowEditing AndAlso c.AllowEditing AndAlso Not (c.DataColumn IsNot Nothing AndAlso c.DataColumn.ReadOnly)
        End Function

        ''' <summary>
        ''' Raises StartEdit (a handler may cancel), then flips a check box cell or opens the text
        ''' editor on the cell with its raw value, or with the typed character.
        ''' </summary>
        Friend Sub BeginEdit(row As Integer, col As Integer, typed As String)
            If row = Rows.Count AndAlso NewRowShown Then row = AddNewRow(col)
            If Not CanEdit(row, col) Then Return
            Dim e As New RowColEventArgs(row, col)
            RaiseEvent StartEdit(Me, e)
            If e.Cancel OrElse Not CanEdit(row, col) Then Return
            If Cols(col).IsCheck Then
                SetValue(row, col, Not (TypeOf GetValue(row, col) Is Boolean AndAlso CBool(GetValue(row, col))))
                RaiseEvent AfterEdit(Me, New RowColEventArgs(row, col))
                Return
            End If
            Dim v As Object = GetValue(row, col)
            _editText = If(v Is Nothing OrElse v Is DBNull.Value, "", v.ToString())
            If Not ShowEditor(row, col, If(typed, _editText), typed Is Nothing) Then Return
            _editing = True
            _editRow = row
            _editCol = col
        End Sub

        ''' <summary>Closes the editor; when committing, writes a changed text to the cell and raises AfterEdit.</summary>
        Friend Sub FinishEdit(commit As Boolean, focusGrid As Boolean)
            If Not _editing Then Return
            _editing = False
            Dim text As String = _editor.Text
            HideEditor(focusGrid)
            If Not commit OrElse _editRow >= Rows.Count Then Return
            If text <> _editText Then
                Try
                    SetValue(_editRow, _editCol, text)
                Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is ArgumentException OrElse TypeOf ex Is DataException
                    ' Text that isn't a value of the column's type leaves the cell as it was.
                End Try
            End If
            RaiseEvent AfterEdit(Me, New RowColEventArgs(_editRow, _editCol))
        End Sub

        ''' <summary>Keys in the editor: KeyDownEdit first, then Enter/Tab finish and move, Escape cancels.</summary>
        Friend Sub EditorKeyDown(e As KeyEventArgs)
            Dim args As New KeyEditEventArgs(_editRow, _editCol, e.KeyData)
            RaiseEvent KeyDownEdit(Me, args)
            ' A dialog shown by the handler may leave the focus elsewhere; the edit goes on here.
            If _editing AndAlso Not _editor.Focused Then _editor.Focus()
            If args.Handled Then
                e.Handled = True
                Return
            End If
            Select Case e.KeyCode
                Case Keys.Enter
                    FinishEdit(True, True)
                    KeyMove(KeyActionEnter, False)
                Case Keys.Tab
                    FinishEdit(True, True)
                    If KeyActionTab = KeyActionEnum.MoveAcross Then KeyMove(KeyActionTab, e.Shift) Else Parent?.SelectNextControl(Me, Not e.Shift, True, True, True)
                Case Keys.Escape
                    FinishEdit(False, True)
                Case Keys.Up, Keys.Down
                    FinishEdit(True, True)
                    MoveTo(NextRow(_row, If(e.KeyCode = Keys.Up, -1, 1)), _col, False)
                Case Else
                    Return
            End Select
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub

        ''' <summary>Enter or Tab outside the editor: MoveAcross goes to the next column (then the next row), else down.</summary>
        Friend Sub KeyMove(action As KeyActionEnum, back As Boolean)
            If _row < 0 Then Return
            If action <> KeyActionEnum.MoveAcross Then
                MoveTo(NextRow(_row, 1), _col, False)
                Return
            End If
            Dim across As List(Of Integer) = ShownCols().Where(Function(c) c >= Cols.Fixed).ToList()
            If across.Count = 0 Then Return
            Dim i As Integer = If(back, across.FindLastIndex(Function(c) c < _col), across.FindIndex(Function(c) c > _col))
            If i >= 0 Then
                MoveTo(_row, across(i), False)
            Else
                Dim r As Integer = NextRow(_row, If(back, -1, 1))
                If r <> _row Then MoveTo(r, across(If(back, across.Count - 1, 0)), False)
            End If
        End Sub

        ''' <summary>Adds a row to the bound table for the empty bottom row and raises AfterAddRow.</summary>
        Private Function AddNewRow(col As Integer) As Integer
            Dim dr As DataRow = _view.Table.NewRow()
            Try
                _view.Table.Rows.Add(dr)
            Catch ex As DataException
                Return -1
            End Try
            Dim row As Integer = Rows.List.FindLastIndex(Function(r) r.DataRow Is dr)
            If row < 0 Then Return -1
            MoveTo(row, col, False)
            RaiseEvent AfterAddRow(Me, New RowColEventArgs(row, col))
            Return row
        End Function

        ''' <summary>Delete with AllowDelete removes the current row (from the bound table).</summary>
        Friend Sub DeleteCurrentRow()
            If Not AllowDelete OrElse _row < Rows.Fixed OrElse _row >= Rows.Count OrElse Rows(_row).IsNode Then Return
            Dim r As Row = Rows(_row)
            If r.DataRow IsNot Nothing Then
                r.DataRow.Delete()
            Else
                Rows.List.RemoveAt(_row)
                RowsChanged()
            End If
        End Sub
#End Region

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _view IsNot Nothing Then RemoveHandler _view.ListChanged, AddressOf ListChanged
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            LayoutChanged(True)
        End Sub

    End Class

End Namespace
