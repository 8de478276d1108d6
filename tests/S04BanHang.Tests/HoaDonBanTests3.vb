Imports S04_BanHang

''' <summary>Jobs 23-31 of the sales screen S04F_HoaDonBan: paying, moving tables, the screens it
''' opens, new dishes, the quick report, refresh and closing (issue 8).</summary>
Public Class HoaDonBanTests3
    Public Sub New()
        SeedFloor()
    End Sub

    Private Shared Function BillOn(ByVal id1 As String, ByVal maBan As String, ParamArray dishes() As String) As S04F_HoaDonBan
        SeedBill(id1, maBan, dishes)
        Dim f = Hdb()
        ClickTable(f, maBan)
        Return f
    End Function

    Private Shared Function Count(ByVal table As String, ByVal id1 As String) As Integer
        Return CInt(Scalar("select count(*) from " & table & " where ID1 = @p0", id1))
    End Function

    <Fact>
    Public Sub Job23_PayingMovesTheBillToTheSavedTables()
        Ui.Run(Sub()
                   Dim f = BillOn("P7_J23", "P7T1", "CF01", "MA01")
                   AddDish(f, "MA01", -1)
                   Key(f, Keys.F4)
                   Assert.Equal("Bạn chưa in phiếu thanh toán!" & vbCrLf, String.Join(" | ", Messages))
                   Messages.Clear()
                   Key(f, Keys.F9)
                   Key(f, Keys.F4)
                   Assert.Equal("Lưu thành công!", String.Join(" | ", Messages))
                   For Each t In {"S04T_HOADONBAN_INFO_tmp", "S04T_HOADONBAN_ITEM_tmp", "S04T_PhieuTraHangKH_INFO_tmp", "S04T_PhieuTraHangKH_ITEM_tmp"}
                       Assert.Equal(0, Count(t, "P7_J23"))
                   Next
                   Dim h = Db.Table("select TrangThai, TongTien, TamUng, LoaiThanhToan, MaKH, KhoaSo, GioLuuPhieu is not null from S04T_HOADONBAN_INFO where ID1 = 'P7_J23'").Rows(0)
                   Assert.Equal("2 10000 10000 TM KhachLe False 1", String.Join(" ", h.ItemArray))
                   Assert.Equal("CF01 1 10000 2 10000 0", String.Join("|", SavedItems("P7_J23", "S04T_HOADONBAN_ITEM").Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray))))
                   Assert.Equal(1, Count("S04T_PhieuTraHangKH_ITEM", "P7_J23"))
                   Assert.Equal(1, Count("S04T_PhieuTraHangKH_INFO", "P7_J23"))
                   Assert.Equal({"", ""}, {f.txtMaKV.aaText, f.txtMaBan.aaText})
                   Assert.NotEqual(Drawing.Color.RoyalBlue, TableColor(f, "P7T1"))
                   f.Close()
               End Sub)
    End Sub

    Private Shared Sub MoveTo(ByVal f As S04F_HoaDonBan, ByVal merge As Boolean, ByVal maBan As String)
        Raise(f.lnkChuyenGopBan, "OnClick", EventArgs.Empty)
        If merge Then f.rabGopBan.Checked = True : Raise(f.rabGopBan, "OnClick", EventArgs.Empty)
        Choose(f.cboKhuVucChuyen, "P7KV")
        Choose(f.cboBanChuyen, maBan)
        Click(f.lnkThucHienChuyenBan)
    End Sub

    <Fact>
    Public Sub Job24_MoveOrMergeAWholeTable()
        SeedBill("P7_J24G", "P7T2", "NC01")
        Ui.Run(Sub()
                   Dim f = BillOn("P7_J24", "P7T1", "CF01")
                   MoveTo(f, False, "P7T3")
                   NoMessages()
                   Assert.Equal("P7T3", Scalar("select MaBan from S04T_HOADONBAN_INFO_tmp where ID1 = 'P7_J24'"))
                   Assert.Equal("P7_J24 P7T1 P7T3 ChuyenBan", String.Join(" ", Db.Table("select ID1, MaBanCu, MaBanMoi, Loai from S04T_LogChuyenGopBan where KhuVucCu = 'P7KV'").Rows(0).ItemArray))
                   MoveTo(f, True, "P7T2")
                   NoMessages()
                   Assert.Equal(0, Count("S04T_HOADONBAN_INFO_tmp", "P7_J24"))
                   Assert.Equal("CF01 NC01", String.Join(" ", SavedItems("P7_J24G").Rows.Cast(Of DataRow).Select(Function(r) r("MaHang"))))
                   Assert.Equal("GopBan", Scalar("select Loai from S04T_LogChuyenGopBan where KhuVucCu = 'P7KV' order by ID desc limit 1"))
                   f.Close()
               End Sub)
    End Sub
End Class
