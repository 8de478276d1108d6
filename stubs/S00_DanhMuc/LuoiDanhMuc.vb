' Part of the replacement screens written for this project (the maker's libraries can't be had): the
' list pattern the replacement catalogue and admin screens share (S00F_KhuVuc, S00F_Ban,
' S00F_BangGia, S00F_LienKetBG, S00F_KhachHang, sys_COUNTER.fCounter, sg_Sercurity.frmPhanQuyen):
' a grid on the rows of one table with Lưu (save), Thêm (add), Xóa (delete) and Đóng (close).

Namespace S00_DanhMuc

    ''' <summary>A grid bound to the rows of one table (all of them, or those whose column locCot
    ''' holds one value), written back through sys_ConData.UpdateTable in one transaction.</summary>
    Friend Class LuoiDanhMuc
        Inherits Panel

        ' Rows are added with Thêm: Mono's grid mixes up the rows typed into its own new row.
        Public ReadOnly g As New DataGridView With {.Name = "g", .Dock = DockStyle.Fill, .AllowUserToAddRows = False}
        Private dt As DataTable
        ''' <summary>Column captions by column name; a column not named here shows its name.</summary>
        Public ReadOnly TieuDe As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly dsChon As New Dictionary(Of String, DataTable)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly obj As sys_ConData.sys_ConData
        Private ReadOnly tenBang As String
        Private locCot As String
        Private locGiaTri As Object
        Private ReadOnly macDinh As New Dictionary(Of String, Object)

        ''' <summary>Raised with the rows about to be written; huy = True keeps them unsaved.</summary>
        Public Event TruocKhiLuu(ByVal thayDoi As DataTable, ByRef huy As Boolean)
        ''' <summary>Raised after the rows (added, changed, deleted) were written and read again.</summary>
        Public Event DaLuu(ByVal thayDoi As DataTable)

        Public Sub New(ByVal obj As sys_ConData.sys_ConData, ByVal tenBang As String)
            Me.obj = obj
            Me.tenBang = tenBang
            Dock = DockStyle.Fill
            AddHandler g.DataError, Sub(s, e) e.ThrowException = False
            AddHandler g.CellFormatting, AddressOf g_CellFormatting
            Dim p As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            p.Controls.Add(NutBam("btnDong", "Đóng", Sub() FindForm().Close()))
            p.Controls.Add(NutBam("btnXoa", "Xóa", AddressOf Xoa))
            p.Controls.Add(NutBam("btnLuu", "Lưu", Sub() Luu()))
            p.Controls.Add(NutBam("btnThem", "Thêm", AddressOf Them))
            Controls.Add(g)
            Controls.Add(p)
        End Sub

        Private Function NutBam(ByVal ten As String, ByVal chu As String, ByVal viec As Action) As Button
            Dim b As New Button With {.Name = ten, .Text = chu}
            AddHandler b.Click, Sub() viec()
            Return b
        End Function

        ''' <summary>Shows the column as a drop-down of the codes of dtChon (columns Ma, Ten).</summary>
        Public Sub DatDanhSach(ByVal cot As String, ByVal dtChon As DataTable)
            dsChon(cot) = dtChon
        End Sub

        ''' <summary>A drop-down cell shows the name of its code (Mono's grid would show the code).</summary>
        Private Sub g_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
            If e.ColumnIndex < 0 OrElse Not dsChon.ContainsKey(g.Columns(e.ColumnIndex).Name) Then Exit Sub
            For Each r As DataRow In dsChon(g.Columns(e.ColumnIndex).Name).Rows
                If Equals(r("Ma"), e.Value) Then
                    e.Value = r("Ten")
                    e.FormattingApplied = True
                End If
            Next
        End Sub

        ''' <summary>A drop-down cell keeps the code of the name chosen (Mono's grid would keep the name).</summary>
        Private Sub dt_ColumnChanging(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
            If Not dsChon.ContainsKey(e.Column.ColumnName) Then Exit Sub
            For Each r As DataRow In dsChon(e.Column.ColumnName).Rows
                If Equals(r("Ten"), e.ProposedValue) Then e.ProposedValue = r("Ma")
            Next
        End Sub

        ''' <summary>Reads the rows again: those whose column locCot equals locGiaTri once a filter was
        ''' given (new rows then get that value), else all.</summary>
        Public Sub Nap(Optional ByVal locCot As String = Nothing, Optional ByVal locGiaTri As Object = Nothing)
            If locCot IsNot Nothing Then
                Me.locCot = locCot
                Me.locGiaTri = locGiaTri
            End If
            Dim sql As String = "select * from " & tenBang
            If Me.locCot IsNot Nothing Then sql &= " where " & Me.locCot & " = @loc"
            obj.Add_NewCommand(sql, sys_ConData.sys_ConData.cmdType.text)
            If Me.locCot IsNot Nothing Then obj.Add_MyParametersCommand("@loc", SqlDbType.NVarChar, Me.locGiaTri)
            dt = obj.ExecCommand_ReturnTable(obj.Get_NewCommand())
            AddHandler dt.ColumnChanging, AddressOf dt_ColumnChanging
            ' The columns are built again when the table's changed (a price list added or dropped).
            If g.Columns.Count <> dt.Columns.Count Then
                g.Columns.Clear()
                TaoCot()
            End If
            For Each kv In macDinh
                dt.Columns(kv.Key).DefaultValue = kv.Value
            Next
            If Me.locCot IsNot Nothing Then dt.Columns(Me.locCot).DefaultValue = Me.locGiaTri
            g.DataSource = dt
        End Sub

        ''' <summary>Builds the grid's columns and reads the table's defaults afresh (the new rows'
        ''' values); AUTO_INCREMENT columns and types the grid can't edit are read-only.</summary>
        Private Sub TaoCot()
            obj.Add_NewCommand("select COLUMN_NAME, COLUMN_DEFAULT, EXTRA from information_schema.COLUMNS where TABLE_SCHEMA = database() and TABLE_NAME = @Bang", sys_ConData.sys_ConData.cmdType.text)
            obj.Add_MyParametersCommand("@Bang", SqlDbType.NVarChar, tenBang)
            Dim tuTang As New List(Of String)
            macDinh.Clear()
            For Each r As DataRow In obj.ExecCommand_ReturnTable(obj.Get_NewCommand()).Rows
                Dim c As DataColumn = dt.Columns(CStr(r("COLUMN_NAME")))
                Dim s As String = Convert.ToString(r("COLUMN_DEFAULT"))
                If CStr(r("EXTRA")).ToLower().Contains("auto_increment") Then tuTang.Add(c.ColumnName)
                If s.StartsWith("'") Then
                    macDinh(c.ColumnName) = s.Substring(1, s.Length - 2).Replace("''", "'")
                ElseIf IsNumeric(s) Then
                    macDinh(c.ColumnName) = If(c.DataType Is GetType(Boolean), CObj(Val(s) <> 0), Convert.ChangeType(s, c.DataType))
                End If
            Next
            g.AutoGenerateColumns = False
            For Each c As DataColumn In dt.Columns
                Dim col As DataGridViewColumn
                If dsChon.ContainsKey(c.ColumnName) Then
                    col = New DataGridViewComboBoxColumn With {.DataSource = dsChon(c.ColumnName), .ValueMember = "Ma", .DisplayMember = "Ten"}
                ElseIf c.DataType Is GetType(Boolean) Then
                    col = New DataGridViewCheckBoxColumn
                Else
                    col = New DataGridViewTextBoxColumn
                End If
                col.Name = c.ColumnName
                col.DataPropertyName = c.ColumnName
                col.HeaderText = If(TieuDe.ContainsKey(c.ColumnName), TieuDe(c.ColumnName), c.ColumnName)
                col.ReadOnly = tuTang.Contains(c.ColumnName) OrElse c.DataType.Namespace <> "System"
                col.Visible = Not String.Equals(c.ColumnName, locCot, StringComparison.OrdinalIgnoreCase)
                g.Columns.Add(col)
            Next
        End Sub

        ''' <summary>Writes the added, changed and deleted rows and reads the rows again; False when
        ''' nothing was written because a handler refused or the database did.</summary>
        Public Function Luu() As Boolean
            g.EndEdit()
            BindingContext(dt).EndCurrentEdit()
            Dim thayDoi As DataTable = dt.GetChanges()
            If thayDoi Is Nothing Then Return True
            ' A row added and left as it came (every value its default) is no row to save.
            For Each r As DataRow In thayDoi.Select("", "", DataViewRowState.Added)
                If thayDoi.Columns.Cast(Of DataColumn)().All(Function(c) Equals(r(c), dt.Columns(c.ColumnName).DefaultValue)) Then thayDoi.Rows.Remove(r)
            Next
            If thayDoi.Rows.Count = 0 Then Return True
            Dim huy As Boolean = False
            RaiseEvent TruocKhiLuu(thayDoi, huy)
            If huy Then Return False
            Dim banSao As DataTable = thayDoi.Copy()
            Try
                obj.BeginTransaction()
                obj.Add_NewCommand("select * from " & tenBang, sys_ConData.sys_ConData.cmdType.text)
                obj.UpdateTable(obj.Get_NewCommand(), thayDoi)
                obj.CommitTransaction()
            Catch ex As Exception
                obj.RollBackTransaction()
                MessageBox.Show("Không lưu được: " & ex.Message, "Lưu", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
            Nap()
            RaiseEvent DaLuu(banSao)
            Return True
        End Function

        ''' <summary>Adds a row with the table's defaults and puts the cursor in its first editable cell.</summary>
        Private Sub Them()
            dt.Rows.Add(dt.NewRow())
            Dim col As DataGridViewColumn = g.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Visible AndAlso Not c.ReadOnly)
            g.CurrentCell = g.Rows(g.Rows.Count - 1).Cells(col.Index)
            g.Focus()
        End Sub

        ''' <summary>Deletes the rows that have a selected cell, after a confirmation, and saves.</summary>
        Private Sub Xoa()
            Dim dong As New List(Of DataRow)
            For Each o As DataGridViewCell In g.SelectedCells
                Dim r As DataRow = CType(o.OwningRow.DataBoundItem, DataRowView).Row
                If Not dong.Contains(r) Then dong.Add(r)
            Next
            If dong.Count = 0 Then Exit Sub
            If MessageBox.Show("Xóa " & dong.Count & " dòng đã chọn?", "Xóa", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            For Each r As DataRow In dong
                r.Delete()
            Next
            Luu()
        End Sub

    End Class

End Namespace
