Imports System.Reflection
Imports S04_BanHang

Namespace P8
''' <summary>Shared by the S04F_HoaDonBan03 tests: a floor of their own (area P8KV, tables P8B1..P8B4,
''' first on the floor; dishes P8M1/P8M2 in group P8N printed at P8Bep) and a user's clicks and keys,
''' raised through the controls' own events.</summary>
Public Module P8Helpers
    Public Const KV As String = "P8KV"
    Private Const All As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>Removes every bill of area P8KV (open and saved) and seeds the floor and menu once.</summary>
    Public Sub SeedFloor()
        UseModuleConnection()
        For Each t In {"S04T_HOADONBAN_ITEM", "S04T_PhieuTraHangKH_ITEM"}
            For Each h In {"S04T_HOADONBAN_INFO", "S04T_PhieuTraHangKH_INFO"}
                For Each s In {"", "_tmp"}
                    Exec("delete i from " & t & s & " i join " & h & s & " h on h.ID1 = i.ID1 where h.MaKV = @p0", KV)
                Next
            Next
        Next
        For Each s In {"", "_tmp"}
            Exec("delete from S04T_PhieuTraHangKH_INFO" & s & " where MaKV = @p0", KV)
            Exec("delete from S04T_HOADONBAN_INFO" & s & " where MaKV = @p0", KV)
        Next
        If CLng(Scalar("select count(*) from S00T_KhuVuc where MaKV = @p0", KV)) > 0 Then Exit Sub
        Exec("insert into S00T_KhuVuc (MaKV, TenKV_V, STTu, MayIn) values (@p0, 'Khu P8', -100, 'P8May')", KV)
        For i = 1 To 4
            Exec("insert into S00T_Ban (MaKV, MaBan, STTu) values (@p0, @p1, @p2)", KV, "P8B" & i, i)
        Next
        Exec("insert into S00T_NhomHang (MaNhom, TenNhom_V, MayIn, STTu) values ('P8N', 'Nhóm P8', 'P8Bep', 50)")
        Exec("insert into S00T_HangHoa (MaHang, TenHang_V, DVT, NhomHang, STTu) values ('P8M1', 'Món P8 một', 'Dĩa', 'P8N', 1), ('P8M2', 'Món P8 hai', 'Dĩa', 'P8N', 2)")
        Exec("update S00T_BangGia set BG01 = case MaHang when 'P8M1' then 10000 else 15000 end where MaHang in ('P8M1', 'P8M2')")
    End Sub

    ''' <summary>An open bill on table P8B&lt;n&gt;; each line is "MaHang:SoLuong:TrangThai".</summary>
    Public Sub SeedBill(ByVal ID1 As String, ByVal ban As Integer, ParamArray lines() As String)
        Exec("insert into S04T_HOADONBAN_INFO_tmp (ID1, ID2, MaKV, MaBan, TrangThai, NgayLap, NgayHT, Field3, MaNVLap, MaKH, ThueSuat, LoaiThanhToan) " &
             "values (@p0, @p0, @p1, @p2, 0, now(), now(), now(), 'NV02', 'KhachLe', '00', 'TM')", ID1, KV, "P8B" & ban)
        For Each l In lines
            Dim p = l.Split(":"c), gia = If(p(0) = "P8M1", 10000, 15000)
            Exec("insert into S04T_HOADONBAN_ITEM_tmp (ID1, MaHang, TenHang, SoLuong, GiaBan, TienHang, ThanhTien, TrangThai, MaKho) values (@p0, @p1, @p1, @p2, @p3, @p2 * @p3, @p2 * @p3, @p4, 'KBH')",
                 ID1, p(0), CDbl(p(1)), gia, CInt(p(2)))
        Next
        Exec("update S04T_HOADONBAN_INFO_tmp set TienHang = (select ifnull(sum(ThanhTien), 0) from S04T_HOADONBAN_ITEM_tmp where ID1 = @p0), TongTien = TienHang where ID1 = @p0", ID1)
    End Sub

    ''' <summary>The open-bill lines of a table as "MaHang:SoLuong:TrangThai", in line order.</summary>
    Public Function Lines(ByVal ban As Integer, Optional ByVal table As String = "S04T_HOADONBAN_ITEM_tmp") As String
        Dim info = If(table.EndsWith("_tmp"), "S04T_HOADONBAN_INFO_tmp", "S04T_HOADONBAN_INFO")
        Dim dt = Db.Table("select i.MaHang, i.SoLuong, i.TrangThai from " & table & " i join " & info & " h on h.ID1 = i.ID1 where h.MaKV = @p0 and h.MaBan = @p1 order by i.ID", KV, "P8B" & ban)
        Return String.Join(" ", dt.Rows.Cast(Of DataRow).Select(Function(r) r(0) & ":" & CDbl(r(1)) & ":" & r(2)))
    End Function

    ''' <summary>How many open lines of the bill have a gross (TienHang) other than SoLuong x GiaBan.</summary>
    Public Function Stale(ByVal ID1 As String) As Long
        Return CLng(Scalar("select count(*) from S04T_HOADONBAN_ITEM_tmp where ID1 = @p0 and abs(TienHang - SoLuong * GiaBan) > 0.001", ID1))
    End Function

    ''' <summary>A column of the open-bill header of a table.</summary>
    Public Function Head(ByVal ban As Integer, ByVal col As String) As Object
        Return Scalar("select " & col & " from S04T_HOADONBAN_INFO_tmp where MaKV = @p0 and MaBan = @p1", KV, "P8B" & ban)
    End Function

    ''' <summary>Opens the screen as Form1 does.</summary>
    Public Function Screen() As S04F_HoaDonBan03
        Return Ui.Open(New S04F_HoaDonBan03())
    End Function

    ''' <summary>Raises an event of a control: a VB event through its delegate, else its On* method.</summary>
    Public Sub Fire(ByVal target As Object, ByVal name As String, ByVal e As EventArgs)
        Dim t = target.GetType()
        While t IsNot Nothing
            Dim f = t.GetField(name & "Event", All Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then
                CType(f.GetValue(target), [Delegate])?.DynamicInvoke(target, e)
                Exit Sub
            End If
            t = t.BaseType
        End While
        target.GetType().GetMethods(All).First(Function(m) m.Name = "On" & name AndAlso m.GetParameters().Length = 1).Invoke(target, {e})
        Ui.Pump()
    End Sub

    ''' <summary>A key pressed in an sg_ box: down and up on the box's own text box.</summary>
    Public Sub Key(ByVal box As Control, ByVal k As Keys)
        Dim tb = CType(box.GetType().GetProperty("tb", All).GetValue(box), TextBox)
        KeyOn(tb, "OnKeyDown", k)
        KeyOn(tb, "OnKeyUp", k)
        Ui.Pump()
    End Sub

    Private Sub KeyOn(ByVal c As Control, ByVal method As String, ByVal k As Keys)
        c.GetType().GetMethod(method, All, Nothing, {GetType(KeyEventArgs)}, Nothing).Invoke(c, {New KeyEventArgs(k)})
    End Sub

    ''' <summary>Types text into a grid cell and presses Enter; False when the grid refused to edit it.</summary>
    Public Function Edit(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal row As Integer, ByVal col As String, ByVal text As String) As Boolean
        g.StartEditing(row, g.Cols(col).Index)
        If g.Editor Is Nothing Then Return False
        g.Editor.Text = text
        KeyOn(g.Editor, "OnKeyDown", Keys.Enter)
        Ui.Pump()
        Return True
    End Function

    ''' <summary>The data row of the grid whose column col holds value.</summary>
    Public Function RowOf(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal col As String, ByVal value As String) As Integer
        Return Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).First(Function(r) Not g.Rows(r).IsNode AndAlso Convert.ToString(g(r, col)) = value)
    End Function

    ''' <summary>A click: a link raises LinkClicked, then Click like any control.</summary>
    Public Sub Click(ByVal c As Control)
        If TypeOf c Is LinkLabel Then Fire(c, "LinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
        Fire(c, "Click", EventArgs.Empty)
    End Sub

    ''' <summary>Puts the grid's cursor on a cell and presses the mouse there.</summary>
    Public Sub Press(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal row As Integer, ByVal col As Integer, Optional ByVal ev As String = "MouseDown",
                     Optional ByVal button As MouseButtons = MouseButtons.Left)
        g.Row = row : g.Col = col
        Fire(g, ev, New MouseEventArgs(button, If(ev.Contains("Double"), 2, 1), 0, 0, 0))
    End Sub

    ''' <summary>The row and column of table P8B&lt;n&gt; on the floor map.</summary>
    Public Function Cell(ByVal f As S04F_HoaDonBan03, ByVal ban As Integer) As System.Drawing.Point
        For r = f.gTable.Rows.Fixed To f.gTable.Rows.Count - 1
            If f.gTable.Rows(r).IsNode OrElse Convert.ToString(f.gTable(r, "MaKV")) <> KV Then Continue For
            For c = 3 To f.gTable.Cols.Count - 1
                If Convert.ToString(f.gTable(r, c)) = "P8B" & ban Then Return New System.Drawing.Point(c, r)
            Next
        Next
        Throw New ArgumentException("P8B" & ban)
    End Function

    ''' <summary>A click on table P8B&lt;n&gt;.</summary>
    Public Sub ChooseTable(ByVal f As S04F_HoaDonBan03, ByVal ban As Integer)
        Dim p = Cell(f, ban)
        Press(f.gTable, p.Y, p.X)
    End Sub

    ''' <summary>Dish code and quantity typed, then Enter in the quantity box.</summary>
    Public Sub AddDish(ByVal f As S04F_HoaDonBan03, ByVal code As String, ByVal qty As Double)
        f.txtDishID.aaText = code
        Key(f.txtDishID, Keys.Enter)
        f.txtQty.aaText = qty
        Key(f.txtQty, Keys.Enter)
    End Sub

    ''' <summary>The grid's column as "value value ...", data rows only.</summary>
    Public Function Column(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal name As String) As String
        Return String.Join(" ", Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).Select(Function(r) Convert.ToString(g(r, name))))
    End Function

    ''' <summary>The text printed to Printed/&lt;name&gt;.txt since the last call for that name.</summary>
    Public Function PrintedSince(ByVal name As String) As String
        Dim p = IO.Path.Combine(Application.StartupPath, "Printed", name & ".txt")
        If Not IO.File.Exists(p) Then Return ""
        Dim s = IO.File.ReadAllText(p)
        IO.File.Delete(p)
        Return s
    End Function

    ''' <summary>The user picks the row with this code in an sg_ combo box.</summary>
    Public Sub Pick(ByVal box As sg_Controls.sg_ComboTwoCol, ByVal code As String)
        Dim cbo = CType(box.GetType().GetProperty("cbo", All).GetValue(box), ComboBox)
        cbo.SelectedIndex = Enumerable.Range(0, cbo.Items.Count).First(Function(i) cbo.Items(i).ToString() = code)
        Ui.Pump()
    End Sub

    ''' <summary>A value typed into an sg_ text box, then focus leaving it.</summary>
    Public Sub Enter(ByVal box As sg_Controls.sg_TextBox, ByVal value As Object)
        box.aaText = value
        Fire(box, "Leave", EventArgs.Empty)
    End Sub

    ''' <summary>The control's controls, their controls, and so on.</summary>
    Public Function Descendants(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function
End Module
End Namespace
