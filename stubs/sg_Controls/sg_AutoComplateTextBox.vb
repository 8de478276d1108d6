' Replacement for sg_Controls.sg_AutoComplateTextBox from the maker's control library, written for
' this project from its callers (the original library can't be had): a label plus a type-ahead
' text box over the rows of aaLoadData (Code, Name, Field3...). Typing lists the rows that contain
' the text; Enter (or a click in the list) chooses one: aaValueCode/aaValueName/aaField3 then
' hold its values, the box shows it as aaDisplayValue says ("Code-Name" or "Code"), aaKeyDown is
' raised and, with aaAcceptNextControl, focus moves on.
Namespace sg_Controls

    Public Class sg_AutoComplateTextBox
        Inherits sg_LabelBase

        Public Event aaKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Public Event aaKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)

        Private WithEvents tb As New TextBox
        Private WithEvents lst As New DropList
        Private _data As DataTable
        Private _code As String = ""
        Private _name As String = ""
        Private _field3 As String = ""
        Private _showing As Boolean
        Private _colWidths() As Integer = {}
        Private _keyDown As Keys

        ' The drop-down list: never takes the focus from the text box.
        Private Class DropList
            Inherits ListBox
            Public Sub New()
                SetStyle(ControlStyles.Selectable, False)
                TabStop = False
                IntegralHeight = False
                DrawMode = DrawMode.OwnerDrawFixed
                Visible = False
            End Sub
        End Class

        Public Sub New()
            SetEditor(tb)
        End Sub

        Public WriteOnly Property aaLoadData() As DataTable
            Set(ByVal value As DataTable)
                _data = value
                HideList()
            End Set
        End Property

        Public Property aaText() As String
            Get
                Return tb.Text
            End Get
            Set(ByVal value As String)
                _showing = True
                tb.Text = If(value, "")
                _showing = False
                HideList()
            End Set
        End Property

        ' Setting a code chooses the loaded row with that Code ("" chooses none).
        Public Property aaValueCode() As String
            Get
                Return _code
            End Get
            Set(ByVal value As String)
                _code = If(value, "")
                _name = ""
                _field3 = ""
                Dim r As DataRow = FindCode(_code)
                If r IsNot Nothing Then
                    _name = Cell(r, "Name", 1)
                    _field3 = Cell(r, "Field3", 2)
                End If
            End Set
        End Property

        Public Property aaValueName() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = If(value, "")
            End Set
        End Property

        Public ReadOnly Property aaField3() As String
            Get
                Return _field3
            End Get
        End Property

        Public Property aaDisplayValue() As String = "Code-Name"
        Public Property aaAutoFilter() As Boolean = True
        Public Property aaSelectAllFocus() As Boolean
        ' At most this many matching rows are listed.
        Public Property aaTopSelect() As Integer = 10
        ' Widths of the listed Code and Name columns, used where aaListColWidth gives none.
        Public Property aaColWidth() As Integer = 100
        Public Property aaNameWidth() As Integer = 150

        ' Widths of the listed columns in table order, "w1,w2,...".
        Public Property aaListColWidth() As String
            Get
                Return String.Join(",", Array.ConvertAll(_colWidths, Function(w) w.ToString))
            End Get
            Set(ByVal value As String)
                Dim parts() As String = If(value, "").Split(New Char() {","c, "|"c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                _colWidths = Array.ConvertAll(parts, Function(p) CInt(Val(p)))
            End Set
        End Property

        Public Property aaFont() As Font
            Get
                Return tb.Font
            End Get
            Set(ByVal value As Font)
                tb.Font = value
            End Set
        End Property

        Public Property aaForeColor() As Color
            Get
                Return tb.ForeColor
            End Get
            Set(ByVal value As Color)
                tb.ForeColor = value
            End Set
        End Property

        Private Function FindCode(ByVal code As String) As DataRow
            If _data Is Nothing OrElse code = "" Then Return Nothing
            For Each r As DataRow In _data.Rows
                If r.RowState <> DataRowState.Deleted AndAlso String.Equals(Cell(r, "Code", 0), code, StringComparison.OrdinalIgnoreCase) Then Return r
            Next
            Return Nothing
        End Function

        Private Function Display(ByVal r As DataRow) As String
            If aaDisplayValue = "Code" Then Return Cell(r, "Code", 0)
            Return Cell(r, "Code", 0) & "-" & Cell(r, "Name", 1)
        End Function

        ' Rows containing the text in any column, those whose Code starts with it first.
        Private Sub Filter()
            lst.Items.Clear()
            If _data Is Nothing Then Return
            Dim text As String = tb.Text.Trim
            Dim first As New List(Of DataRow)
            Dim rest As New List(Of DataRow)
            For Each r As DataRow In _data.Rows
                If r.RowState = DataRowState.Deleted Then Continue For
                If text = "" OrElse Not aaAutoFilter OrElse Cell(r, "Code", 0).StartsWith(text, StringComparison.OrdinalIgnoreCase) Then
                    first.Add(r)
                Else
                    For i As Integer = 0 To _data.Columns.Count - 1
                        If Not IsDBNull(r(i)) AndAlso r(i).ToString.IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0 Then
                            rest.Add(r)
                            Exit For
                        End If
                    Next
                End If
            Next
            first.AddRange(rest)
            For Each r As DataRow In first
                If aaTopSelect > 0 AndAlso lst.Items.Count >= aaTopSelect Then Exit For
                lst.Items.Add(r)
            Next
        End Sub

        Private Function ColWidth(ByVal i As Integer) As Integer
            If i < _colWidths.Length Then Return _colWidths(i)
            If i = 0 Then Return aaColWidth
            If i = 1 Then Return aaNameWidth
            Return 80
        End Function

        ' The list sits on the form, under the text box, above the other controls.
        Private Sub ShowList()
            Dim frm As Form = Me.FindForm()
            If frm Is Nothing OrElse lst.Items.Count = 0 Then
                HideList()
                Return
            End If
            If lst.Parent IsNot frm Then frm.Controls.Add(lst)
            Dim width As Integer = 0
            For i As Integer = 0 To Math.Max(_data.Columns.Count, 2) - 1
                width += ColWidth(i)
            Next
            lst.Font = tb.Font
            lst.ItemHeight = tb.Font.Height + 2
            lst.Location = frm.PointToClient(tb.PointToScreen(New Point(0, tb.Height)))
            lst.Size = New Size(Math.Max(width, tb.Width), lst.ItemHeight * lst.Items.Count + 4)
            lst.SelectedIndex = 0
            lst.Visible = True
            lst.BringToFront()
        End Sub

        Private Sub HideList()
            If lst IsNot Nothing Then lst.Visible = False
        End Sub

        Private Sub Choose(ByVal r As DataRow)
            _code = Cell(r, "Code", 0)
            _name = Cell(r, "Name", 1)
            _field3 = Cell(r, "Field3", 2)
            aaText = Display(r)
        End Sub

        Private Sub tb_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tb.TextChanged
            If _showing OrElse Not tb.Focused Then Return
            ' What the user types is no longer the chosen row.
            _code = ""
            _name = ""
            _field3 = ""
            Filter()
            ShowList()
        End Sub

        Private Sub tb_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles tb.KeyDown
            _keyDown = e.KeyCode
            Select Case e.KeyCode
                Case Keys.Down, Keys.Up
                    If Not lst.Visible Then
                        Filter()
                        ShowList()
                    ElseIf lst.Items.Count > 0 Then
                        Dim i As Integer = lst.SelectedIndex + If(e.KeyCode = Keys.Down, 1, -1)
                        lst.SelectedIndex = Math.Max(0, Math.Min(lst.Items.Count - 1, i))
                    End If
                    e.Handled = True
                Case Keys.Enter
                    e.SuppressKeyPress = True
                    Dim r As DataRow
                    If lst.Visible AndAlso lst.SelectedIndex >= 0 Then
                        r = CType(lst.SelectedItem, DataRow)
                    Else
                        ' The row already chosen while the box still shows it, else a typed code.
                        r = FindCode(_code)
                        If r Is Nothing OrElse tb.Text <> Display(r) Then r = FindCode(tb.Text.Trim)
                    End If
                    HideList()
                    If r Is Nothing Then Return
                    Choose(r)
                    RaiseEvent aaKeyDown(Me, e)
                    If aaAcceptNextControl Then MoveToNextControl()
            End Select
        End Sub

        ' Only the key-up of a key pressed in this box (see sg_TextBox).
        Private Sub tb_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles tb.KeyUp
            If e.KeyCode <> _keyDown Then Return
            _keyDown = Keys.None
            RaiseEvent aaKeyUp(Me, e)
        End Sub

        ' Esc closes an open list without leaving the screen.
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = Keys.Escape AndAlso lst.Visible Then
                HideList()
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub tb_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles tb.Enter
            If aaSelectAllFocus Then tb.BeginInvoke(New MethodInvoker(AddressOf tb.SelectAll))
        End Sub

        ' Leaving with a typed code that matches a row chooses that row; a key pressed here is forgotten.
        Private Sub tb_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles tb.Leave
            _keyDown = Keys.None
            HideList()
            If _code = "" AndAlso tb.Text.Trim <> "" Then
                Dim r As DataRow = FindCode(tb.Text.Trim)
                If r IsNot Nothing Then Choose(r)
            End If
        End Sub

        Private Sub lst_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lst.MouseDown
            Dim i As Integer = lst.IndexFromPoint(e.Location)
            If i < 0 Then Return
            Choose(CType(lst.Items(i), DataRow))
            tb.Focus()
            tb.SelectAll()
        End Sub

        Private Sub lst_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles lst.DrawItem
            e.DrawBackground()
            If e.Index >= 0 Then
                Dim r As DataRow = CType(lst.Items(e.Index), DataRow)
                Dim x As Integer = e.Bounds.Left
                For i As Integer = 0 To r.Table.Columns.Count - 1
                    Dim w As Integer = ColWidth(i)
                    If w > 0 Then
                        Dim text As String = If(IsDBNull(r(i)), "", r(i).ToString)
                        TextRenderer.DrawText(e.Graphics, text, e.Font, New Rectangle(x, e.Bounds.Top, w, e.Bounds.Height), e.ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    End If
                    x += w
                Next
            End If
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso lst IsNot Nothing AndAlso lst.Parent IsNot Nothing Then lst.Parent.Controls.Remove(lst)
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
