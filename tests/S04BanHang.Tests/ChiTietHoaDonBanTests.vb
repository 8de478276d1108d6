Imports S04_BanHang

''' <summary>The invoice detail S04F_ChiTietHoaDonBan, on the saved retail bill P9_LE as the
''' retail list opens it.</summary>
Public Class ChiTietHoaDonBanTests
    Public Sub New()
        UseModuleConnection()
        ' xUnit builds a new instance for each test, so this clears P9_LE from the bill and
        ' return-slip tables and seeds it again. Each test then sees the same unvoided bill, even
        ' after the void test has flagged its rows.
        For Each t In {"S04T_HOADONBAN_INFO", "S04T_HOADONBAN_ITEM", "S04T_PhieuTraHangKH_INFO", "S04T_PhieuTraHangKH_ITEM"}
            Exec("delete from " & t & " where ID1 = 'P9_LE'")
        Next
        ' The header totals agree with the lines below: TienHang 65000 is 2 x 20000 plus 1 x
        ' 25000, and TienCK 5000 off that leaves TongTien 60000. Field3, GioInBill and GioLuuPhieu
        ' are the three times that the labels read back.
        Exec("insert into S04T_HOADONBAN_INFO (ID1, ID2, MaKV, MaBan, SiLe, TrangThai, LoaiThanhToan, MaKH, MaNVLap, NgayLap, Field3, GioInBill, GioLuuPhieu, TienHang, TienCK, TongTien) " &
             "values ('P9_LE', 'P9HD', 'KV01', 'B01', 1, 2, 'TM', 'KhachLe', 'NV01', '2026-12-01', '2026-12-01 18:30:00', '2026-12-01 19:40:00', '2026-12-01 19:45:00', 65000, 5000, 60000)")
        Exec("insert into S04T_HOADONBAN_ITEM (ID1, MaHang, TenHang, SoLuong, GiaBan, TienHang, ThanhTien, TrangThai) values ('P9_LE', 'CF01', 'Cà phê đen', 2, 20000, 40000, 40000, 2), ('P9_LE', 'CF02', 'Cà phê sữa', 1, 25000, 25000, 25000, 2)")
        ' A return slip under the same ID1, holding one CF02, so the void has rows to flag in all
        ' four tables.
        Exec("insert into S04T_PhieuTraHangKH_INFO (ID1, ID2, MaKV, MaBan) values ('P9_LE', 'P9HD', 'KV01', 'B01')")
        Exec("insert into S04T_PhieuTraHangKH_ITEM (ID1, MaHang, SoLuong) values ('P9_LE', 'CF02', 1)")
    End Sub

    ''' <summary>
    ''' Opens the detail on P9_LE as admin with "v", passing the same new sys_ConData to both the
    ''' form and its sg_Sercurity.
    ''' </summary>
    Private Shared Function Detail() As S04F_ChiTietHoaDonBan
        Dim o = New sys_ConData.sys_ConData()
        Return Open(New S04F_ChiTietHoaDonBan("P9_LE", o, New sg_Sercurity.sg_Sercurity(o, "admin", "v"), "v", "admin"))
    End Function

    <Fact>
    Public Sub ASavedBillShowsReadOnlyWithItsTimes()
        Ui.Run(Sub()
                   Dim f = Detail()
                   NoMessages()
                   ' Each value comes straight from the seeded header, and the customer combo
                   ' holds the code KhachLe rather than a name.
                   Assert.Equal({"P9HD", "KhachLe", "60000"}, {f.txtID2.aaText, f.cboMaKH.aaValueCode, f.txtTongTien.aaText})
                   Assert.Equal("Giờ vào: 01/12/2026  18:30:00", f.lblGioVao.Text)
                   Assert.Equal("Giờ in hóa đơn: 01/12/2026  19:40:00", f.lblGioInBill.Text)
                   Assert.Equal("Giờ lưu hóa đơn: 01/12/2026  19:45:00", f.lblGioLuuPhieu.Text)
                   ' Reads MaHang from every grid row below the fixed header rows, in display
                   ' order.
                   Assert.Equal({"CF01", "CF02"}, Enumerable.Range(f.g.Rows.Fixed, f.g.Rows.Count - f.g.Rows.Fixed).Select(Function(r) f.g(r, "MaHang")))
                   ' A saved bill is locked for editing and for changing its customer, yet F5
                   ' (void) and F9 (reprint) stay enabled.
                   Assert.False(f.g.AllowEditing)
                   Assert.False(f.cboMaKH.Enabled)
                   Assert.True(f.btnF5.Enabled And f.btnF9.Enabled)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub VoidMarksTheFourTablesAndCloses()
        Ui.Run(Sub()
                   Dim f = Detail()
                   ' Supplies Yes to the confirmation that F5 raises. The expected messages are
                   ' that question, naming ID2, followed by the success note.
                   Answers.Enqueue(DialogResult.Yes)
                   Raise(f, "OnKeyDown", New KeyEventArgs(Keys.F5))
                   Assert.Equal({"Bạn có chắc muốn xoá: P9HD ?", "Xoá thành công!"}, Messages)
                   Assert.False(f.Visible)
                   For Each t In {"S04T_HOADONBAN_INFO", "S04T_HOADONBAN_ITEM", "S04T_PhieuTraHangKH_INFO", "S04T_PhieuTraHangKH_ITEM"}
                       ' No P9_LE row may be left without Huy set in any of the four tables.
                       Assert.Equal(0L, CLng(Scalar("select count(*) from " & t & " where ID1 = 'P9_LE' and not Huy")))
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub ReprintGivesTheReportViewerThePaymentSlip()
        Ui.Run(Sub()
                   Dim f = Detail()
                   f.btnF9.PerformClick()
                   Dim rep = Report().Values.ToList()
                   ' The totals text comes from the header: gross 65,000, discount 5,000 and total
                   ' 60,000, with each figure followed by a space and CRLF.
                   Assert.Equal("Thành tiền: 65,000 " & vbCrLf & "Giảm giá: 5,000 " & vbCrLf & "Tổng cộng: 60,000 " & vbCrLf, rep(0).Rows(0)("TongCong"))
                   ' The second table lists both dishes as DishID, and the third carries the shop
                   ' name.
                   Assert.Equal({"CF01", "CF02"}, rep(1).Rows.Cast(Of DataRow).Select(Function(r) r("DishID")))
                   Assert.Equal("Quán S04", rep(2).Rows(0)("TenQuan"))
                   f.Close()
               End Sub)
    End Sub
End Class
