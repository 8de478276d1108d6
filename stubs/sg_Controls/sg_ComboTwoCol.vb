' Replacement for sg_Controls.sg_ComboTwoCol from the maker's control library, written for this
' project from its callers (the original library can't be had): a label, a drop-down list over the
' rows of aaDataSource (columns Code, Name and optionally Field3..Field5, or the first columns in
' that order) showing the Code, the Name of the chosen row beside it, and an optional add-new link.
Namespace sg_Controls

    Public Class sg_ComboTwoCol
        Inherits sg_LabelBase

        ' aaItemSelected: the user picked a row. aaItemChanged: the chosen row changed, by the
        ' user or by code.
        Public Event aaItemSelected(ByVal sender As Object, ByVal e As EventArgs)
        Public Event aaItemChanged(ByVal sender As Object, ByVal e As EventArgs)
        Public Event aaClickAddNew(ByVal sender As Object, ByVal e As EventArgs)

        Private WithEvents cbo As New ComboBox
        Private ReadOnly txtName As New TextBox
        Private WithEvents lnkAddNew As New LinkLabel
        Private _table As DataTable
        Private _wantedCode As String = ""
        Private _fields(2) As String
        Private _colWidths() As Integer = {100, 100}
        Private _byCode As Integer

        ' One list entry: a row of the table.
        Private Class Item
            Public Row As DataRow
            Public Sub New(ByVal r As DataRow)
                Row = r
            End Sub
            Public Overrides Function ToString() As String
                Return Cell(Row, "Code", 0)
            End Function
        End Class

        Public Sub New()
            cbo.DropDownStyle = ComboBoxStyle.DropDownList
            cbo.DrawMode = DrawMode.OwnerDrawFixed
            cbo.Dock = DockStyle.Left
            cbo.Width = 100
            txtName.ReadOnly = True
            txtName.TabStop = False
            lnkAddNew.Text = "Thêm"
            lnkAddNew.AutoSize = True
            lnkAddNew.Dock = DockStyle.Right
            lnkAddNew.TabStop = False
            lnkAddNew.Visible = False
            SetEditor(txtName)
            Me.Controls.Add(cbo)
            Me.Controls.Add(lnkAddNew)
            cbo.BringToFront()
            txtName.BringToFront()
        End Sub

        Private ReadOnly Property Current() As DataRow
            Get
                If cbo.SelectedIndex < 0 Then Return Nothing
                Return CType(cbo.SelectedItem, Item).Row
            End Get
        End Property

        Public Property aaDataSource() As DataTable
            Get
                Return _table
            End Get
            Set(ByVal value As DataTable)
                Dim keep As String = If(Current Is Nothing, _wantedCode, aaValueCode)
                _table = value
                _byCode += 1
                cbo.BeginUpdate()
                cbo.Items.Clear()
                If value IsNot Nothing Then
                    For Each r As DataRow In value.Rows
                        If r.RowState <> DataRowState.Deleted Then cbo.Items.Add(New Item(r))
                    Next
                End If
                cbo.EndUpdate()
                _byCode -= 1
                SelectCode(keep)
            End Set
        End Property

        Private Sub SelectCode(ByVal code As String)
            _wantedCode = If(code, "")
            Dim index As Integer = -1
            For i As Integer = 0 To cbo.Items.Count - 1
                If String.Equals(cbo.Items(i).ToString, _wantedCode, StringComparison.OrdinalIgnoreCase) Then
                    index = i
                    Exit For
                End If
            Next
            If index = -1 AndAlso cbo.SelectedIndex = -1 Then ShowName()
            SetIndex(index)
        End Sub

        ' Code of the chosen row ("" when none); setting it chooses the row with that Code.
        Public Property aaValueCode() As String
            Get
                If Current Is Nothing Then Return ""
                Return Cell(Current, "Code", 0)
            End Get
            Set(ByVal value As String)
                SelectCode(value)
            End Set
        End Property

        ' Name of the chosen row; setting a name chooses the first row that has it.
        Public Property aaValueName() As String
            Get
                If Current Is Nothing Then Return ""
                Return Cell(Current, "Name", 1)
            End Get
            Set(ByVal value As String)
                If String.IsNullOrEmpty(value) Then Return
                For i As Integer = 0 To cbo.Items.Count - 1
                    If Cell(CType(cbo.Items(i), Item).Row, "Name", 1) = value Then
                        SetIndex(i)
                        Return
                    End If
                Next
            End Set
        End Property

        ' Field3..Field5 of the chosen row; what is set stands while no row is chosen.
        Private Function Field(ByVal n As Integer) As String
            If Current Is Nothing Then Return _fields(n - 3)
            Return Cell(Current, "Field" & n, n - 1)
        End Function

        Public Property aaField3() As String
            Get
                Return Field(3)
            End Get
            Set(ByVal value As String)
                _fields(0) = value
            End Set
        End Property

        Public Property aaField4() As String
            Get
                Return Field(4)
            End Get
            Set(ByVal value As String)
                _fields(1) = value
            End Set
        End Property

        Public Property aaField5() As String
            Get
                Return Field(5)
            End Get
            Set(ByVal value As String)
                _fields(2) = value
            End Set
        End Property

        ' Position of the chosen row; -1 chooses none.
        Public Property aaSelectIndex() As Integer
            Get
                Return cbo.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= cbo.Items.Count Then
                    _wantedCode = ""
                    value = -1
                End If
                SetIndex(value)
            End Set
        End Property

        Public Property aaCodeWidth() As Integer
            Get
                Return cbo.Width
            End Get
            Set(ByVal value As Integer)
                cbo.Width = value
            End Set
        End Property

        ' Widths of the list's columns, "w1,w2,...".
        Public Property aaListColWidth() As String
            Get
                Return String.Join(",", Array.ConvertAll(_colWidths, Function(w) w.ToString))
            End Get
            Set(ByVal value As String)
                Dim parts() As String = If(value, "").Split(New Char() {","c, "|"c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                If parts.Length = 0 Then Return
                _colWidths = Array.ConvertAll(parts, Function(p) CInt(Val(p)))
            End Set
        End Property

        Public Property aaMaxDropDownItems() As Integer
            Get
                Return cbo.MaxDropDownItems
            End Get
            Set(ByVal value As Integer)
                If value > 0 Then cbo.MaxDropDownItems = value
            End Set
        End Property

        Public Property aaVisibleAddNew() As Boolean
            Get
                Return lnkAddNew.Visible
            End Get
            Set(ByVal value As Boolean)
                lnkAddNew.Visible = value
            End Set
        End Property

        ' A change made here, not by the user.
        Private Sub SetIndex(ByVal index As Integer)
            _byCode += 1
            Try
                cbo.SelectedIndex = index
            Finally
                _byCode -= 1
            End Try
        End Sub

        Private Sub ShowName()
            txtName.Text = aaValueName
        End Sub

        Private Sub cbo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbo.SelectedIndexChanged
            If Current IsNot Nothing Then _wantedCode = aaValueCode
            ShowName()
            RaiseEvent aaItemChanged(Me, EventArgs.Empty)
            If _byCode = 0 Then RaiseEvent aaItemSelected(Me, EventArgs.Empty)
        End Sub

        Private Sub lnkAddNew_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkAddNew.LinkClicked
            RaiseEvent aaClickAddNew(Me, EventArgs.Empty)
        End Sub

        Private Sub cbo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cbo.KeyDown
            If e.KeyCode = Keys.Enter AndAlso aaAcceptNextControl AndAlso Not cbo.DroppedDown Then
                e.SuppressKeyPress = True
                Dim top As Control = Me.FindForm()
                If top IsNot Nothing Then top.SelectNextControl(cbo, True, True, True, True)
            End If
        End Sub

        Private Sub cbo_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cbo.GotFocus
            Me.OnGotFocus(e)
        End Sub

        ' The list shows every column of the row at aaListColWidth; the box itself shows the Code.
        Private Sub cbo_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cbo.DropDown
            Dim total As Integer = 0
            For Each w As Integer In _colWidths
                total += w
            Next
            cbo.DropDownWidth = Math.Max(cbo.Width, total)
        End Sub

        Private Sub cbo_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cbo.DrawItem
            e.DrawBackground()
            If e.Index >= 0 Then
                Dim r As DataRow = CType(cbo.Items(e.Index), Item).Row
                Dim x As Integer = e.Bounds.Left
                Dim cols As Integer = If((e.State And DrawItemState.ComboBoxEdit) <> 0, 1, Math.Min(_colWidths.Length, r.Table.Columns.Count))
                For i As Integer = 0 To cols - 1
                    Dim w As Integer = If(cols = 1, e.Bounds.Width, _colWidths(i))
                    Dim text As String = If(i = 0, Cell(r, "Code", 0), If(i = 1, Cell(r, "Name", 1), Cell(r, "Field" & (i + 1), i)))
                    TextRenderer.DrawText(e.Graphics, text, e.Font, New Rectangle(x, e.Bounds.Top, w, e.Bounds.Height), e.ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    x += w
                Next
            End If
            e.DrawFocusRectangle()
        End Sub

        Public Shadows Function Focus() As Boolean
            Return cbo.Focus()
        End Function

    End Class

End Namespace
