' Replacement for the grid library C1.Win.C1FlexGrid (its row and column model), written for this
' project from its callers. Indices count the fixed rows and columns: with one fixed row and one
' fixed column, the first data cell is (1, 1).
Imports System.Collections

Namespace C1.Win.C1FlexGrid

    Public Class Column
        Private ReadOnly _grid As C1FlexGrid
        Private _caption As String
        Private _width As Integer = -1
        Private _visible As Boolean = True
        Private _format As String
        Private _align As TextAlignEnum
        ''' <summary>The bound table column, Nothing for the grid's own columns.</summary>
        Friend ReadOnly DataColumn As DataColumn

        Friend Sub New(grid As C1FlexGrid, dc As DataColumn)
            _grid = grid
            DataColumn = dc
            Name = If(dc Is Nothing, "", dc.ColumnName)
        End Sub

        Public ReadOnly Property Name As String

        Public ReadOnly Property Index As Integer
            Get
                Return _grid.Cols.IndexOf(Me)
            End Get
        End Property

        Public Property Caption As String
            Get
                Return If(_caption, Name)
            End Get
            Set(value As String)
                _caption = value
                _grid.LayoutChanged(True)
            End Set
        End Property

        ''' <summary>-1 is the default width; 0 hides the column.</summary>
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value
                _grid.LayoutChanged(True)
            End Set
        End Property

        ''' <summary>The width the user dragged the column to (nothing to re-lay).</summary>
        Friend Sub SetWidthQuietly(width As Integer)
            _width = width
        End Sub

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                _grid.LayoutChanged(True)
            End Set
        End Property

        ''' <summary>A .NET format string for the numbers and dates shown in the column.</summary>
        Public Property Format As String
            Get
                Return _format
            End Get
            Set(value As String)
                _format = value
                _grid.LayoutChanged(False)
            End Set
        End Property

        Public Property TextAlign As TextAlignEnum
            Get
                Return _align
            End Get
            Set(value As TextAlignEnum)
                _align = value
                _grid.LayoutChanged(False)
            End Set
        End Property

        Public Property AllowEditing As Boolean = True
        Public Property AllowMerging As Boolean

        ''' <summary>Shown as a check box: a bound Boolean column.</summary>
        Friend ReadOnly Property IsCheck As Boolean
            Get
                Return DataColumn IsNot Nothing AndAlso DataColumn.DataType Is GetType(Boolean)
            End Get
        End Property
    End Class

    Public Class ColumnCollection
        Private ReadOnly _grid As C1FlexGrid
        Friend ReadOnly List As New List(Of Column)
        Private _fixed As Integer = 1

        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                Return List(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Column
            Get
                Dim i As Integer = IndexOf(name)
                If i < 0 Then Throw New ArgumentException("No column named '" & name & "'.")
                Return List(i)
            End Get
        End Property

        Friend Function IndexOf(name As String) As Integer
            Return List.FindIndex(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Friend Function IndexOf(col As Column) As Integer
            Return List.IndexOf(col)
        End Function

        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                While List.Count < value
                    List.Add(New Column(_grid, Nothing))
                End While
                If List.Count > value Then List.RemoveRange(value, List.Count - value)
                _grid.LayoutChanged(True)
            End Set
        End Property

        ''' <summary>The fixed (header) columns at the left; they are not bound.</summary>
        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                If value = _fixed Then Return
                _fixed = value
                _grid.FixedChanged()
            End Set
        End Property
    End Class

    Public Class Row
        Private ReadOnly _grid As C1FlexGrid
        Private _height As Integer = -1
        Private _visible As Boolean = True
        ''' <summary>The bound table row, Nothing for fixed, node and unbound rows.</summary>
        Friend DataRow As DataRow
        ''' <summary>Values the grid holds itself: unbound cells, fixed columns, node rows.</summary>
        Friend ReadOnly Values As New Dictionary(Of Column, Object)
        Friend ReadOnly CellStyles As New Dictionary(Of Column, CellStyle)
        Friend Style As CellStyle
        Friend Caption As String
        Friend GroupCol As Integer
        Friend RowIndex As Integer

        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
        End Sub

        Public ReadOnly Property Index As Integer
            Get
                Return RowIndex
            End Get
        End Property

        Public ReadOnly Property Node As Node

        Public ReadOnly Property IsNode As Boolean
            Get
                Return Node IsNot Nothing
            End Get
        End Property

        Friend Sub MakeNode(level As Integer)
            _Node = New Node(_grid, level)
        End Sub

        ''' <summary>Pixels; -1 is Rows.DefaultSize.</summary>
        Public Property Height As Integer
            Get
                Return _height
            End Get
            Set(value As Integer)
                _height = value
                _grid.LayoutChanged(True)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                _grid.LayoutChanged(True)
            End Set
        End Property

        Public Property AllowEditing As Boolean = True
        Public Property AllowMerging As Boolean

        ''' <summary>The row's current row or one of the selected rows.</summary>
        Public ReadOnly Property Selected As Boolean
            Get
                ' Selected is read-only in this stub and only reports what the grid holds as
                ' selected, whereas in C1FlexGrid Selected can also be set to select or unselect
                ' the row.
                Return _grid.IsRowSelected(RowIndex)
            End Get
        End Property

        ''' <summary>The row's own style, made on first use.</summary>
        Public ReadOnly Property StyleNew As CellStyle
            Get
                If Style Is Nothing Then
                    Style = New CellStyle(_grid)
                    _grid.LayoutChanged(False)
                End If
                Return Style
            End Get
        End Property

        Default Public Property Item(col As String) As Object
            Get
                Return _grid(RowIndex, col)
            End Get
            Set(value As Object)
                _grid(RowIndex, col) = value
            End Set
        End Property

        Default Public Property Item(col As Integer) As Object
            Get
                Return _grid(RowIndex, col)
            End Get
            Set(value As Object)
                _grid(RowIndex, col) = value
            End Set
        End Property
    End Class

    Public Class RowCollection
        Implements IEnumerable
        Private ReadOnly _grid As C1FlexGrid
        Friend ReadOnly List As New List(Of Row)
        Private _fixed As Integer = 1
        Private _defaultSize As Integer = 20

        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                Return List(index)
            End Get
        End Property

        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                While List.Count < value
                    List.Add(New Row(_grid))
                End While
                If List.Count > value Then List.RemoveRange(value, List.Count - value)
                _grid.RowsChanged()
            End Set
        End Property

        ''' <summary>The fixed rows at the top; row 0 is the header showing the column captions.</summary>
        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                If value = _fixed Then Return
                _fixed = value
                _grid.FixedChanged()
            End Set
        End Property

        Public Property DefaultSize As Integer
            Get
                Return _defaultSize
            End Get
            Set(value As Integer)
                _defaultSize = value
                _grid.LayoutChanged(True)
            End Set
        End Property

        Friend Sub Renumber()
            For i As Integer = 0 To List.Count - 1
                List(i).RowIndex = i
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

End Namespace
