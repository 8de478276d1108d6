Imports System.Configuration
Imports MySqlConnector

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Direct access to the test database, to seed rows and check what the program wrote.</summary>
Public Module Db
    Public Function Conn() As MySqlConnection
        Dim c As New MySqlConnection(ConfigurationManager.ConnectionStrings("S04BanHang").ConnectionString)
        c.Open()
        Return c
    End Function

    ''' <summary>Runs sql with the values as @p0, @p1, ...</summary>
    Public Function Exec(ByVal sql As String, ParamArray values() As Object) As Integer
        Using c = Conn(), cmd = Command(c, sql, values)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function Scalar(ByVal sql As String, ParamArray values() As Object) As Object
        Using c = Conn(), cmd = Command(c, sql, values)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Function Table(ByVal sql As String, ParamArray values() As Object) As DataTable
        Dim dt As New DataTable
        Using c = Conn(), cmd = Command(c, sql, values), da As New MySqlDataAdapter(cmd)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    Private Function Command(ByVal c As MySqlConnection, ByVal sql As String, ByVal values() As Object) As MySqlCommand
        Dim cmd As New MySqlCommand(sql, c)
        For i = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd
    End Function

    ''' <summary>Gives the module the connection the program's screens set up.</summary>
    Public Sub UseModuleConnection()
        S04_BanHang.MdBanHang.obj = New sys_ConData.sys_ConData()
    End Sub

    ''' <summary>A fresh area MaKV with these tables, in this order: its bills (open and saved), return
    ''' slips and moves are gone.</summary>
    Public Sub SeedArea(ByVal MaKV As String, ByVal STTu As Integer, ByVal MayIn As String, ParamArray tables() As String)
        UseModuleConnection()
        Dim ids = String.Join(" union ", {"S04T_HOADONBAN_INFO", "S04T_PhieuTraHangKH_INFO"}.SelectMany(Function(t) {t, t & "_tmp"}).Select(Function(t) "select ID1 from " & t & " where MaKV = @p0"))
        For Each t In {"S04T_HOADONBAN_ITEM", "S04T_PhieuTraHangKH_ITEM", "S04T_HOADONBAN_ITEM_tmp", "S04T_PhieuTraHangKH_ITEM_tmp"}
            Exec("delete from " & t & " where ID1 in (" & ids & ")", MaKV)
        Next
        For Each t In {"S04T_HOADONBAN_INFO", "S04T_PhieuTraHangKH_INFO", "S04T_HOADONBAN_INFO_tmp", "S04T_PhieuTraHangKH_INFO_tmp", "S00T_Ban", "S00T_KhuVuc"}
            Exec("delete from " & t & " where MaKV = @p0", MaKV)
        Next
        Exec("delete from S04T_LogChuyenGopBan where KhuVucCu = @p0", MaKV)
        Exec("insert into S00T_KhuVuc (MaKV, TenKV_V, TenKV_E, STTu, SuDung, MayIn) values (@p0, @p0, @p0, @p1, 1, @p2)", MaKV, STTu, MayIn)
        For i = 0 To tables.Length - 1
            Exec("insert into S00T_Ban (MaKV, MaBan, STTu, SuDung) values (@p0, @p1, @p2, 1)", MaKV, tables(i), i + 1)
        Next
    End Sub

    ''' <summary>An open bill on a table as the sales screen keeps it (staff NV01, walk-in customer);
    ''' each line is "MaHang[:SoLuong[:TrangThai]]", 1 and 0 when left out, at 10,000.</summary>
    Public Sub SeedBill(ByVal ID1 As String, ByVal MaKV As String, ByVal MaBan As String, ParamArray lines() As String)
        Exec("insert into S04T_HOADONBAN_INFO_tmp (ID1, ID2, MaKV, MaBan, TrangThai, NgayLap, NgayHT, NgayVao, GioVao, PhutVao, NgayVao1, Field3, Field5, MaNVLap, MaKH, ThueSuat, LoaiThanhToan) " &
             "values (@p0, @p0, @p1, @p2, 0, now(), now(), now(), 10, 0, now(), now(), date_format(now(), '%H:%i:%s'), 'NV01', 'KhachLe', '00', 'TM')", ID1, MaKV, MaBan)
        For Each l In lines
            Dim p = l.Split(":"c).Concat({"1", "0"}.Skip(l.Count(Function(c) c = ":"c))).ToArray()
            Exec("insert into S04T_HOADONBAN_ITEM_tmp (ID1, MaHang, TenHang, SoLuong, GiaBan, TienHang, ThanhTien, TrangThai, MaKho) values (@p0, @p1, @p1, @p2, 10000, @p2 * 10000, @p2 * 10000, @p3, 'KBH')",
                 ID1, p(0), CDbl(p(1)), CInt(p(2)))
        Next
        Exec("update S04T_HOADONBAN_INFO_tmp set TienHang = (select ifnull(sum(ThanhTien), 0) from S04T_HOADONBAN_ITEM_tmp where ID1 = @p0), TongTien = TienHang where ID1 = @p0", ID1)
    End Sub

    ''' <summary>The test dishes (P7M1, set menu P7SET = 2 P7M1 + 1 CF01; P8M1 10,000 and P8M2 15,000 in
    ''' group P8N printed at P8Bep), promotion programs P7KM1 (10% off P7M1), P7KM2 (5% off the bill),
    ''' P7KM3 (buy MA01, get NC01), VIP card P7VIP (8%), and the settings and rights of the seed data.</summary>
    Public Sub SeedShop()
        Dim test = "where MaHang like 'P7%' or MaHang like 'P8%' or MaHang in (select MaHang from S00T_HangHoa where TenHang_V = 'Món nhanh P7')"
        For Each t In {"S00T_HangHoa_GoiMonNhanh", "S00T_BangGia"}
            Exec("delete from " & t & " " & test)
        Next
        Exec("delete from S00T_HangHoa where MaHang like 'P7%' or MaHang like 'P8%' or TenHang_V = 'Món nhanh P7'")
        For Each t In {"S07T_KM_HangHoa", "S07T_KM_HoaDon", "S07T_KM_TangHang", "S07T_ChuongTrinhKM"}
            Exec("delete from " & t & " where ID1 like 'P7%'")
        Next
        Exec("delete from S07T_TheVip where MaThe like 'P7%'")
        Exec("delete from S00T_KhachHang where MaKH like 'P7%'")
        Exec("delete from S00T_NhomHang where MaNhom = 'P8N'")
        Exec("insert into S00T_NhomHang (MaNhom, TenNhom_V, MayIn, STTu) values ('P8N', 'Nhóm P8', 'P8Bep', 50)")
        Exec("insert into S00T_HangHoa (MaHang, TenHang_V, TenHang_E, DVT, NhomHang, STTu, NgayTao) values ('P7M1', 'Món P7', 'Dish P7', 'Dĩa', 'MA', 90, now()), ('P7SET', 'Combo P7', 'Set P7', 'Phần', 'MA', 91, now()), " &
             "('P8M1', 'Món P8 một', 'Dish P8 one', 'Dĩa', 'P8N', 1, now()), ('P8M2', 'Món P8 hai', 'Dish P8 two', 'Dĩa', 'P8N', 2, now())")
        Exec("update S00T_BangGia set BG01 = case MaHang when 'P8M2' then 15000 else 10000 end where MaHang in ('P7M1', 'P8M1', 'P8M2')")
        Exec("insert into S00T_HangHoa_GoiMonNhanh (MaHang, MaMon, SoLuong) values ('P7SET', 'P7M1', 2), ('P7SET', 'CF01', 1)")
        Exec("insert into S07T_ChuongTrinhKM (ID1, ID2, TenKM, LoaiKMai, NgayBD, NgayKT) values ('P7KM1', 'P7KM1', 'Giảm món P7', 'KMMaHang', now() - interval 1 day, now() + interval 1 day), ('P7KM2', 'P7KM2', 'Giảm hóa đơn P7', 'KMHoaDon', now() - interval 1 day, now() + interval 1 day), ('P7KM3', 'P7KM3', 'Tặng P7', 'KMTangHang', now() - interval 1 day, now() + interval 1 day)")
        Exec("insert into S07T_KM_HangHoa (ID1, MaHang, STCK, CK) values ('P7KM1', 'P7M1', false, 10)")
        Exec("insert into S07T_KM_HoaDon (ID1, TuTien, STCK, CK) values ('P7KM2', 0, false, 5)")
        Exec("insert into S07T_KM_TangHang (ID1, NhomKM, KMai, MaHang, SoLuong) values ('P7KM3', 1, false, 'MA01', 1), ('P7KM3', 1, true, 'NC01', 1)")
        Exec("insert into S07T_TheVip (MaThe, MaKH, TenKH, DiaChi, DienThoai, NgayPhatHanh, NgayHetHan, SuDung, MucChietKhau) values ('P7VIP', 'KhachLe', 'Chủ thẻ P7', '7 Đường P7', '0907', now() - interval 1 day, now() + interval 1 year, true, 8)")
        Defaults()
    End Sub

    ''' <summary>The settings of the seed data, and no rights withheld from admin on the sales screens.</summary>
    Public Sub Defaults()
        Exec("delete from sys_PhanQuyen where UserName = 'admin' and FormName like 'S04F_HoaDonBan%'")
        For Each s In {"ChonBanMacDinh=1", "TinhTienGio=0", "TinhGioKhiChonBan=0", "LuuPhieuKhiInHD=0", "Message_InHoaDon=0", "GhiNhanTraMon=1"}
            Setting(s.Split("="c)(0), s.Split("="c)(1))
        Next
    End Sub

    Public Sub Setting(ByVal key As String, ByVal value As String)
        Exec("update S00T_HeThong set GiaTri = @p1 where MaTS = @p0", key, value)
    End Sub

    ''' <summary>The lines of the open bills of a table (or of its saved ones, or its return slips, by
    ''' table) as "MaHang:SoLuong:TrangThai", in line order.</summary>
    Public Function Lines(ByVal MaKV As String, ByVal MaBan As String, Optional ByVal table As String = "S04T_HOADONBAN_ITEM_tmp") As String
        Dim info = If(table.EndsWith("_tmp"), "S04T_HOADONBAN_INFO_tmp", "S04T_HOADONBAN_INFO")
        Dim dt = Db.Table("select i.MaHang, i.SoLuong, i.TrangThai from " & table & " i join " & info & " h on h.ID1 = i.ID1 where h.MaKV = @p0 and h.MaBan = @p1 order by i.ID", MaKV, MaBan)
        Return String.Join(" ", dt.Rows.Cast(Of DataRow).Select(Function(r) r(0) & ":" & CDbl(r(1)) & ":" & r(2)))
    End Function

    ''' <summary>A column of the open-bill header of a table.</summary>
    Public Function Head(ByVal MaKV As String, ByVal MaBan As String, ByVal col As String) As Object
        Return Scalar("select " & col & " from S04T_HOADONBAN_INFO_tmp where MaKV = @p0 and MaBan = @p1", MaKV, MaBan)
    End Function

    ''' <summary>How many open lines of the bill have a gross (TienHang) other than SoLuong x GiaBan.</summary>
    Public Function Stale(ByVal ID1 As String) As Long
        Return CLng(Scalar("select count(*) from S04T_HOADONBAN_ITEM_tmp where ID1 = @p0 and abs(TienHang - SoLuong * GiaBan) > 0.001", ID1))
    End Function

    ''' <summary>The lines of a bill as saved: MaHang, SoLuong, GiaBan, TrangThai, ThanhTien, CK.</summary>
    Public Function SavedItems(ByVal ID1 As String, Optional ByVal table As String = "S04T_HOADONBAN_ITEM_tmp") As DataTable
        Return Db.Table("select MaHang, SoLuong, GiaBan, TrangThai, ThanhTien, CK from " & table & " where ID1 = @p0 order by MaHang, TrangThai", ID1)
    End Function

    ''' <summary>Removes the draft bill ID1 a test opened (its lines and header).</summary>
    Public Sub DeleteDraft(ByVal ID1 As String)
        Exec("delete from S04T_HOADONBAN_ITEM_tmp where ID1 = @p0", ID1)
        Exec("delete from S04T_HOADONBAN_INFO_tmp where ID1 = @p0", ID1)
    End Sub

    ''' <summary>SoCuoiDVCS and SoCuoi of a document counter.</summary>
    Public Function Counter(ByVal loai As String) As Integer()
        Dim r = Db.Table("select SoCuoiDVCS, SoCuoi from sys_Counter where LoaiCT = @p0", loai).Rows(0)
        Return {CInt(r(0)), CInt(r(1))}
    End Function
End Module
