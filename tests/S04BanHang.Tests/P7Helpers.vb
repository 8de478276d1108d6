Imports System.Reflection
Imports S04_BanHang

Namespace P7
''' <summary>Drives the sales screen S04F_HoaDonBan as a user would: keys, clicks and its private
''' handlers, plus the seed of a small floor (area P7KV) for its tests.</summary>
Public Module P7Helpers
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>Removes every row the P7 tests wrote (area P7KV and its bills, P7 dishes, programs,
    ''' card, customer, rights) and puts back the settings of the seed data.</summary>
    Public Sub ClearFloor()
        For Each t In {"S04T_HOADONBAN_ITEM_tmp", "S04T_PhieuTraHangKH_ITEM_tmp", "S04T_PhieuTraHangKH_INFO_tmp", "S04T_HOADONBAN_ITEM", "S04T_PhieuTraHangKH_ITEM", "S04T_PhieuTraHangKH_INFO"}
            Exec("delete from " & t & " where ID1 in (select ID1 from S04T_HOADONBAN_INFO_tmp where MaKV = 'P7KV' union select ID1 from S04T_HOADONBAN_INFO where MaKV = 'P7KV')")
        Next
        Exec("delete from S04T_LogChuyenGopBan where KhuVucCu = 'P7KV'")
        Exec("delete from S04T_HOADONBAN_INFO_tmp where MaKV = 'P7KV'")
        Exec("delete from S04T_HOADONBAN_INFO where MaKV = 'P7KV'")
        Exec("delete from S00T_Ban where MaKV = 'P7KV'")
        Exec("delete from S00T_KhuVuc where MaKV = 'P7KV'")
        For Each t In {"S00T_HangHoa_GoiMonNhanh", "S00T_BangGia", "S00T_HangHoa"}
            Exec("delete from " & t & " where MaHang like 'P7%'")
        Next
        For Each t In {"S07T_KM_HangHoa", "S07T_KM_HoaDon", "S07T_KM_TangHang", "S07T_ChuongTrinhKM"}
            Exec("delete from " & t & " where ID1 like 'P7%'")
        Next
        Exec("delete from S07T_TheVip where MaThe like 'P7%'")
        Exec("delete from S00T_KhachHang where MaKH like 'P7%'")
        Exec("delete g from S00T_BangGia g join S00T_HangHoa h on h.MaHang = g.MaHang where h.TenHang_V = 'Món nhanh P7'")
        Exec("delete from S00T_HangHoa where TenHang_V = 'Món nhanh P7'")
        Exec("delete from sys_PhanQuyen where UserName = 'admin' and FormName = 'S04F_HoaDonBan'")
        Setting("ChonBanMacDinh", "1") : Setting("TinhTienGio", "0") : Setting("TinhGioKhiChonBan", "0")
        Setting("LuuPhieuKhiInHD", "0") : Setting("Message_InHoaDon", "0") : Setting("GhiNhanTraMon", "1")
    End Sub

    ''' <summary>A fresh floor: area P7KV with tables P7T1..P7T3 and no bill on it, the settings of
    ''' the seed data, and:</summary>
    Public Sub SeedFloor()
        UseModuleConnection()
        ClearFloor()
        Exec("insert into S00T_KhuVuc (MaKV, TenKV_V, TenKV_E, STTu) values ('P7KV', 'Khu P7', 'Area P7', 99)")
        Exec("update S00T_KhuVuc set MayIn = 'P7QuayThu' where MaKV = 'P7KV'")
        Exec("insert into S00T_Ban (MaKV, MaBan, STTu) values ('P7KV', 'P7T1', 1), ('P7KV', 'P7T2', 2), ('P7KV', 'P7T3', 3)")
        ' Dish P7M1 (10,000, 10% off through program P7KM1), set menu P7SET = 2 P7M1 + 1 CF01,
        ' a bill-discount program P7KM2 (5% from 0), a free-item program P7KM3 (buy MA01, get NC01)
        ' and VIP card P7VIP (8%).
        Exec("insert into S00T_HangHoa (MaHang, TenHang_V, TenHang_E, DVT, NhomHang, STTu, NgayTao) values ('P7M1', 'Món P7', 'Dish P7', 'Dĩa', 'MA', 90, now()), ('P7SET', 'Combo P7', 'Set P7', 'Phần', 'MA', 91, now())")
        Exec("update S00T_BangGia set BG01 = 10000 where MaHang = 'P7M1'")
        Exec("insert into S00T_HangHoa_GoiMonNhanh (MaHang, MaMon, SoLuong) values ('P7SET', 'P7M1', 2), ('P7SET', 'CF01', 1)")
        Exec("insert into S07T_ChuongTrinhKM (ID1, ID2, TenKM, LoaiKMai, NgayBD, NgayKT) values ('P7KM1', 'P7KM1', 'Giảm món P7', 'KMMaHang', now() - interval 1 day, now() + interval 1 day), ('P7KM2', 'P7KM2', 'Giảm hóa đơn P7', 'KMHoaDon', now() - interval 1 day, now() + interval 1 day), ('P7KM3', 'P7KM3', 'Tặng P7', 'KMTangHang', now() - interval 1 day, now() + interval 1 day)")
        Exec("insert into S07T_KM_HangHoa (ID1, MaHang, STCK, CK) values ('P7KM1', 'P7M1', false, 10)")
        Exec("insert into S07T_KM_HoaDon (ID1, TuTien, STCK, CK) values ('P7KM2', 0, false, 5)")
        Exec("insert into S07T_KM_TangHang (ID1, NhomKM, KMai, MaHang, SoLuong) values ('P7KM3', 1, false, 'MA01', 1), ('P7KM3', 1, true, 'NC01', 1)")
        Exec("insert into S07T_TheVip (MaThe, MaKH, TenKH, DiaChi, DienThoai, NgayPhatHanh, NgayHetHan, SuDung, MucChietKhau) values ('P7VIP', 'KhachLe', 'Chủ thẻ P7', '7 Đường P7', '0907', now() - interval 1 day, now() + interval 1 year, true, 8)")
    End Sub

    ''' <summary>An open bill on table maBan of P7KV with one line per dish (1 x 10,000), its header
    ''' filled as the screen's first save leaves it; qty/state set per line after by SQL.</summary>
    Public Sub SeedBill(ByVal id1 As String, ByVal maBan As String, ParamArray dishes() As String)
        SeedOpenBill(id1, "P7KV", maBan, dishes)
        Exec("update S04T_HOADONBAN_ITEM_tmp set MaKho = 'KBH' where ID1 = @p0", id1)
        Exec("update S04T_HOADONBAN_INFO_tmp set Field3 = now(), Field5 = date_format(now(), '%H:%i:%s'), NgayLap = now(), NgayHT = now(), LoaiThanhToan = 'TM', MaKH = 'KhachLe', ThueSuat = '00', MaNVLap = 'NV01', TienHang = @p1, TongTien = @p1 where ID1 = @p0", id1, 10000 * dishes.Length)
    End Sub

    Public Sub Setting(ByVal key As String, ByVal value As String)
        Exec("update S00T_HeThong set GiaTri = @p1 where MaTS = @p0", key, value)
    End Sub

    ''' <summary>Opens the screen as Form1's Button1 does.</summary>
    Public Function Hdb() As S04F_HoaDonBan
        Return Open(New S04F_HoaDonBan())
    End Function

    ''' <summary>Presses a key in an sg_ box (in its inner text box).</summary>
    Public Sub Press(ByVal c As Control, ByVal k As Keys)
        Dim tb = If(TypeOf c Is TextBox, c, c.Controls.OfType(Of TextBox)().First())
        Raise(tb, "OnKeyDown", New KeyEventArgs(k))
        Raise(tb, "OnKeyUp", New KeyEventArgs(k))
    End Sub

    ''' <summary>Clicks the cell of the floor map that holds table maBan of area maKV.</summary>
    Public Sub ClickTable(ByVal f As S04F_HoaDonBan, ByVal maBan As String, Optional ByVal maKV As String = "P7KV")
        For r = f.gTable.Rows.Fixed To f.gTable.Rows.Count - 1
            For c = 0 To f.gTable.Cols.Count - 1
                If Not f.gTable.Rows(r).IsNode AndAlso CStr(f.gTable(r, "MaKV") & "") = maKV AndAlso CStr(f.gTable(r, c) & "") = maBan Then
                    f.gTable.Row = r : f.gTable.Col = c
                    Raise(f.gTable, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                    Exit Sub
                End If
            Next
        Next
        Throw New Exception("no table " & maBan)
    End Sub

    ''' <summary>The back colour of table maBan's cell on the floor map.</summary>
    Public Function TableColor(ByVal f As S04F_HoaDonBan, ByVal maBan As String, Optional ByVal maKV As String = "P7KV") As Drawing.Color
        For r = f.gTable.Rows.Fixed To f.gTable.Rows.Count - 1
            For c = 0 To f.gTable.Cols.Count - 1
                If Not f.gTable.Rows(r).IsNode AndAlso CStr(f.gTable(r, "MaKV") & "") = maKV AndAlso CStr(f.gTable(r, c) & "") = maBan Then
                    Dim st = f.gTable.GetCellStyle(r, c)
                    Return If(st Is Nothing, Drawing.Color.Empty, st.BackColor)
                End If
            Next
        Next
        Throw New Exception("no table " & maBan)
    End Function

    ''' <summary>Types a dish code and a quantity and presses Enter, as at the till.</summary>
    Public Sub AddDish(ByVal f As S04F_HoaDonBan, ByVal code As String, ByVal qty As Double)
        f.txtDishID.Controls.OfType(Of TextBox)().First().Text = code
        Press(f.txtDishID, Keys.Enter)
        f.txtQty.aaText = qty
        Press(f.txtQty, Keys.Enter)
    End Sub

    ''' <summary>The grid row whose column col holds value.</summary>
    Public Function GridRow(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal col As String, ByVal value As String) As Integer
        For r = g.Rows.Fixed To g.Rows.Count - 1
            If Not g.Rows(r).IsNode AndAlso CStr(g(r, col) & "") = value Then Return r
        Next
        Throw New Exception("no row " & value)
    End Function

    ''' <summary>Types text into a grid cell and presses Enter; False when the cell refused to open.</summary>
    Public Function EditCell(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal row As Integer, ByVal col As String, ByVal text As String) As Boolean
        g.StartEditing(row, g.Cols(col).Index)
        If g.Editor Is Nothing Then Return False
        g.Editor.Text = text
        Raise(g.Editor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Return True
    End Function

    ''' <summary>Presses a function key on the screen (its KeyDown map).</summary>
    Public Sub Key(ByVal f As Form, ByVal k As Keys)
        Raise(f, "OnKeyDown", New KeyEventArgs(k))
    End Sub

    ''' <summary>Clicks a link label.</summary>
    Public Sub Click(ByVal l As LinkLabel)
        Raise(l, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(If(l.Links.Count > 0, l.Links(0), New LinkLabel.Link())))
    End Sub

    ''' <summary>Types a code into an autocomplete box and presses Enter.</summary>
    Public Sub Pick(ByVal box As sg_Controls.sg_AutoComplateTextBox, ByVal code As String)
        box.Controls.OfType(Of TextBox)().First().Text = code
        Press(box, Keys.Enter)
    End Sub

    ''' <summary>Types a value into an sg_ box and leaves it (its Validated event).</summary>
    Public Sub Enter(ByVal box As sg_Controls.sg_TextBox, ByVal value As Object)
        box.aaText = value
        Raise(box, "OnValidated", EventArgs.Empty)
    End Sub

    ''' <summary>Picks the item with this code in an sg_ combo, as a click in its list does.</summary>
    Public Sub Choose(ByVal c As sg_Controls.sg_ComboTwoCol, ByVal code As String)
        Dim cb = c.Controls.OfType(Of ComboBox)().First()
        For i = 0 To c.aaDataSource.Rows.Count - 1
            If CStr(c.aaDataSource.Rows(i)(0)) = code Then cb.SelectedIndex = i : Pump() : Exit Sub
        Next
        Throw New Exception("no item " & code)
    End Sub

    ''' <summary>Raises an event of another screen (its VB backing field), as that screen does.</summary>
    Public Sub RaiseOf(ByVal o As Object, ByVal eventName As String, ParamArray args() As Object)
        Dim d = CType(o.GetType().GetField(eventName & "Event", Flags).GetValue(o), [Delegate])
        d.DynamicInvoke(args)
    End Sub

    Public Function Items(ByVal f As S04F_HoaDonBan) As DataTable
        Return CType(Field(f, "dtItem"), DataTable)
    End Function

    ''' <summary>The open bill's lines as saved in the database: MaHang, SoLuong, GiaBan, TrangThai, ThanhTien.</summary>
    Public Function SavedItems(ByVal id1 As String, Optional ByVal table As String = "S04T_HOADONBAN_ITEM_tmp") As DataTable
        Return Db.Table("select MaHang, SoLuong, GiaBan, TrangThai, ThanhTien, CK from " & table & " where ID1 = @p0 order by MaHang, TrangThai", id1)
    End Function

End Module
End Namespace
