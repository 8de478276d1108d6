' Replacement for sys_Utility.FormSearch, the maker's search dialog, written for this project from
' its callers (the original library can't be had). A_LoadInfo gives it a table, the captions and
' widths of its columns ("A|B", "w1|w2", by position; width 0 hides a column), a title, the text
' to start the search with, the columns searched ("F1|F2") and the date and number formats. The
' list shows the rows whose searched columns contain the typed text; Enter or a double click
' chooses the selected rows (aaItemSelected once per row, Multi when several), Esc closes, and
' aaFormClose is raised when the dialog closes without a choice (the caller then drops the code
' typed in its cell, S04F_HoaDonBanSi.SearchAndModes.vb).
Namespace sys_Utility

    Public Class FormSearch
        Inherits Form

        Public Event aaItemSelected(ByVal dr As DataRow, ByVal Multi As Boolean)
        Public Event aaFormClose()

        Private WithEvents txtFind As New TextBox
        Private WithEvents lv As New ListView
        Private _table As DataTable
        Private _fields As New List(Of String)
        Private _dateFormat As String = "dd/MM/yyyy"
        Private _numberFormat As String = "#,##0.##"
        Private _chosen As Boolean

        Public Sub New()
            Me.StartPosition = FormStartPosition.CenterParent
            Me.KeyPreview = True
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False
            txtFind.Dock = DockStyle.Top
            lv.Dock = DockStyle.Fill
            lv.View = View.Details
            lv.FullRowSelect = True
            lv.HideSelection = False
            lv.MultiSelect = True
            Me.Controls.Add(lv)
            Me.Controls.Add(txtFind)
        End Sub

        Public Sub A_LoadInfo(ByVal dt As DataTable, ByVal captions As String, ByVal widths As String, ByVal title As String, _
                              ByVal filter As Object, ByVal fields As String, ByVal dateFormat As String, ByVal numberFormat As String)
            _table = dt
            _chosen = False
            _dateFormat = dateFormat
            _numberFormat = numberFormat
            Me.Text = title
            Dim caps() As String = If(captions, "").Split("|"c)
            Dim ws() As String = If(widths, "").Split("|"c)
            lv.Columns.Clear()
            Dim total As Integer = 0
            For i As Integer = 0 To Math.Min(caps.Length, dt.Columns.Count) - 1
                Dim w As Integer = If(i < ws.Length, CInt(Val(ws(i))), 100)
                lv.Columns.Add(caps(i), w)
                total += w
            Next
            _fields.Clear()
            For Each f As String In If(fields, "").Split("|"c)
                If dt.Columns.Contains(f.Trim) Then _fields.Add(f.Trim)
            Next
            If _fields.Count = 0 Then
                For Each c As DataColumn In dt.Columns
                    _fields.Add(c.ColumnName)
                Next
            End If
            Me.ClientSize = New Size(Math.Min(Math.Max(total + 30, 300), 1000), 400)
            Dim start As String = If(filter Is Nothing OrElse IsDBNull(filter), "", filter.ToString)
            If txtFind.Text = start Then Fill() Else txtFind.Text = start
        End Sub

        Private Function CellText(ByVal v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If TypeOf v Is Date Then Return CDate(v).ToString(_dateFormat)
            If TypeOf v Is Double OrElse TypeOf v Is Decimal OrElse TypeOf v Is Single Then Return Format(v, _numberFormat)
            Return v.ToString
        End Function

        ' The rows whose searched columns contain the typed text; the first is selected.
        Private Sub Fill()
            lv.BeginUpdate()
            lv.Items.Clear()
            Dim text As String = txtFind.Text.Trim
            If _table IsNot Nothing Then
                For Each r As DataRow In _table.Rows
                    If r.RowState = DataRowState.Deleted OrElse Not Matches(r, text) Then Continue For
                    Dim it As New ListViewItem(CellText(r(0)))
                    For i As Integer = 1 To lv.Columns.Count - 1
                        it.SubItems.Add(CellText(r(i)))
                    Next
                    it.Tag = r
                    lv.Items.Add(it)
                Next
            End If
            lv.EndUpdate()
            If lv.Items.Count > 0 Then
                lv.Items(0).Selected = True
                lv.Items(0).Focused = True
            End If
        End Sub

        Private Function Matches(ByVal r As DataRow, ByVal text As String) As Boolean
            If text = "" Then Return True
            For Each f As String In _fields
                If CellText(r(f)).IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
            Next
            Return False
        End Function

        Private Sub txtFind_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFind.TextChanged
            Fill()
        End Sub

        ' The selected rows go to aaItemSelected in list order, then the dialog closes.
        Private Sub Choose()
            Dim rows As New List(Of DataRow)
            For Each it As ListViewItem In lv.SelectedItems
                rows.Add(CType(it.Tag, DataRow))
            Next
            If rows.Count = 0 Then Return
            _chosen = True
            For Each r As DataRow In rows
                RaiseEvent aaItemSelected(r, rows.Count > 1)
            Next
            Me.Close()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Select Case e.KeyCode
                Case Keys.Enter
                    e.SuppressKeyPress = True
                    Choose()
                Case Keys.Escape
                    e.SuppressKeyPress = True
                    Me.Close()
                Case Keys.Down, Keys.Up
                    If txtFind.Focused AndAlso lv.Items.Count > 0 Then
                        e.Handled = True
                        Dim i As Integer = If(lv.SelectedIndices.Count > 0, lv.SelectedIndices(0), -1)
                        i = Math.Max(0, Math.Min(lv.Items.Count - 1, i + If(e.KeyCode = Keys.Down, 1, -1)))
                        lv.SelectedItems.Clear()
                        lv.Items(i).Selected = True
                        lv.Items(i).Focused = True
                        lv.EnsureVisible(i)
                    End If
            End Select
        End Sub

        Private Sub lv_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lv.DoubleClick
            Choose()
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            txtFind.Focus()
            txtFind.SelectAll()
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            If Not _chosen Then RaiseEvent aaFormClose()
        End Sub

    End Class

End Namespace
