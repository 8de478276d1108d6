' Replacement for the grid library C1.Win.C1FlexGrid (its enums, event arguments, styles and tree
' objects), written for this project from its callers. Only the names the sales screens use.
Imports System.Drawing

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    ''' <summary>The grid control's own border (C1FlexGrid.BorderStyle).</summary>
    Public Enum BorderStyleEnum
        FixedSingle = 1
    End Enum
End Namespace

Namespace C1.Win.C1FlexGrid

    Public Enum AggregateEnum
        None
    End Enum

    Public Enum AllowMergingEnum
        FixedOnly
        Custom
        Nodes
    End Enum

    Public Enum AllowSortingEnum
        None
    End Enum

    ''' <summary>Cell border (CellStyle.Border.Style). None takes the grid lines off a cell.</summary>
    Public Enum BorderStyleEnum
        None
        Groove
        Raised
    End Enum

    Public Enum CellStyleEnum
        Subtotal0
        GrandTotal
    End Enum

    Public Enum DragModeEnum
        Manual
        Automatic
        AutomaticCopy
        AutomaticMove
    End Enum

    ''' <summary>0 (no member) means the point is not on a data cell.</summary>
    Public Enum HitTestTypeEnum
        Cell = 1
    End Enum

    ''' <summary>0 (no member) is the default: Enter moves down, Tab leaves the grid.</summary>
    Public Enum KeyActionEnum
        MoveAcross = 1
    End Enum

    Public Enum SelectionModeEnum
        Cell
        Row
        RowRange
        ListBox
    End Enum

    ''' <summary>0 (no member) is the default: numbers right, text left.</summary>
    Public Enum TextAlignEnum
        CenterCenter = 1
    End Enum

    Public Enum TreeStyleFlags
        Simple = 1
        SimpleLeaf = 2
    End Enum

    Public Delegate Sub RowColEventHandler(sender As Object, e As RowColEventArgs)
    Public Delegate Sub RangeEventHandler(sender As Object, e As RangeEventArgs)
    Public Delegate Sub KeyEditEventHandler(sender As Object, e As KeyEditEventArgs)

    ''' <summary>A cell event; setting Cancel in StartEdit refuses the edit.</summary>
    Public Class RowColEventArgs
        Inherits EventArgs
        Public Sub New(row As Integer, col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Property Cancel As Boolean
    End Class

    ''' <summary>The cursor moved (AfterRowColChange).</summary>
    Public Class RangeEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>A key pressed in the cell editor.</summary>
    Public Class KeyEditEventArgs
        Inherits KeyEventArgs
        Public Sub New(row As Integer, col As Integer, keyData As Keys)
            MyBase.New(keyData)
            Me.Row = row
            Me.Col = col
        End Sub
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
    End Class

    Public Class HitTestInfo
        Friend Sub New(type As HitTestTypeEnum, row As Integer, col As Integer)
            Me.Type = type
            Me.Row = row
            Me.Col = col
        End Sub
        Public ReadOnly Property Type As HitTestTypeEnum
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
    End Class

    ''' <summary>
    ''' How a cell looks. An empty colour or a Nothing font means "as the style below it": cell
    ''' style over row style over node style over Normal.
    ''' </summary>
    Public Class CellStyle
        Private ReadOnly _grid As C1FlexGrid
        Private _back, _fore As Color
        Private _font As Font
        Private _trimming As StringTrimming

        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
            Border = New CellBorder(Me)
        End Sub

        Public Property BackColor As Color
            Get
                Return _back
            End Get
            Set(value As Color)
                _back = value
                Changed()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _fore
            End Get
            Set(value As Color)
                _fore = value
                Changed()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value
                Changed()
            End Set
        End Property

        Public Property Trimming As StringTrimming
            Get
                Return _trimming
            End Get
            Set(value As StringTrimming)
                _trimming = value
                Changed()
            End Set
        End Property

        Public ReadOnly Property Border As CellBorder

        Friend Sub Changed()
            If _grid IsNot Nothing Then _grid.LayoutChanged(False)
        End Sub
    End Class

    Public Class CellBorder
        Private ReadOnly _owner As CellStyle
        Private _style As BorderStyleEnum
        Friend IsSet As Boolean

        Friend Sub New(owner As CellStyle)
            _owner = owner
        End Sub

        Public Property Style As BorderStyleEnum
            Get
                Return _style
            End Get
            Set(value As BorderStyleEnum)
                _style = value
                IsSet = True
                _owner.Changed()
            End Set
        End Property
    End Class

    Public Class CellStyleCollection
        Private ReadOnly _grid As C1FlexGrid
        Private ReadOnly _named As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _builtIn As New Dictionary(Of CellStyleEnum, CellStyle)

        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
            Normal = New CellStyle(grid) With {.BackColor = SystemColors.Window, .ForeColor = SystemColors.WindowText}
            Highlight = New CellStyle(grid) With {.BackColor = SystemColors.Highlight, .ForeColor = SystemColors.HighlightText}
            EmptyArea = New CellStyle(grid) With {.BackColor = SystemColors.AppWorkspace}
            Fixed = New CellStyle(grid) With {.BackColor = SystemColors.Control, .ForeColor = SystemColors.ControlText}
            Item(CellStyleEnum.Subtotal0).BackColor = SystemColors.ControlDark
            Item(CellStyleEnum.Subtotal0).ForeColor = SystemColors.HighlightText
        End Sub

        Public ReadOnly Property Normal As CellStyle
        Public ReadOnly Property Highlight As CellStyle
        Public ReadOnly Property EmptyArea As CellStyle
        Friend ReadOnly Property Fixed As CellStyle

        Default Public ReadOnly Property Item(kind As CellStyleEnum) As CellStyle
            Get
                Dim s As CellStyle = Nothing
                If Not _builtIn.TryGetValue(kind, s) Then
                    s = New CellStyle(_grid)
                    _builtIn(kind) = s
                End If
                Return s
            End Get
        End Property

        ''' <summary>A new style under this name (a style already so named is replaced).</summary>
        Public Function Add(name As String) As CellStyle
            Dim s As New CellStyle(_grid)
            _named(name) = s
            Return s
        End Function
    End Class

    ''' <summary>The group of a node row made by Subtotal.</summary>
    Public Class Node
        Private ReadOnly _grid As C1FlexGrid
        Private _expanded As Boolean = True

        Friend Sub New(grid As C1FlexGrid, level As Integer)
            _grid = grid
            Me.Level = level
        End Sub

        Public ReadOnly Property Level As Integer

        ''' <summary>False hides the rows under the node, down to the next node of its level or above.</summary>
        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(value As Boolean)
                If _expanded = value Then Return
                _expanded = value
                _grid.LayoutChanged(True)
            End Set
        End Property
    End Class

    Public Class GridTree
        Private ReadOnly _grid As C1FlexGrid

        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
        End Sub

        Public Property Style As TreeStyleFlags

        Private _column As Integer = -1

        ''' <summary>The column that shows the node captions; -1 shows each in its group column.</summary>
        Public Property Column As Integer
            Get
                Return _column
            End Get
            Set(value As Integer)
                _column = value
                _grid.LayoutChanged(False)
            End Set
        End Property

        ''' <summary>Expands the nodes above the level and collapses the others.</summary>
        Public Sub Show(level As Integer)
            For Each r As Row In _grid.Rows
                If r.IsNode Then r.Node.Expanded = r.Node.Level < level
            Next
        End Sub
    End Class

End Namespace
