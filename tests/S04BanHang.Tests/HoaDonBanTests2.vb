Imports S04_BanHang

''' <summary>Jobs 14-22 of the sales screen S04F_HoaDonBan: promotions, VIP card, customer,
''' extended information, hourly billing and the prints (issue 8).</summary>
Public Class HoaDonBanTests2
    Public Sub New()
        SeedFloor()
    End Sub

    ''' <summary>Table P7T1 with a bill of 10 x CF01 at 10,000, loaded on the screen.</summary>
    Private Shared Function Bill100k() As S04F_HoaDonBan
        SeedBill("P7_AM", "P7T1", "CF01")
        Exec("update S04T_HOADONBAN_ITEM_tmp set SoLuong = 10, TienHang = 100000, ThanhTien = 100000 where ID1 = 'P7_AM'")
        Exec("update S04T_HOADONBAN_INFO_tmp set TienHang = 100000, TongTien = 100000 where ID1 = 'P7_AM'")
        Dim f = Hdb()
        ClickTable(f, "P7T1")
        Return f
    End Function

    Private Shared Function Header(ParamArray cols() As String) As String
        Dim r = Db.Table("select " & String.Join(", ", cols) & " from S04T_HOADONBAN_INFO_tmp where ID1 = 'P7_AM'").Rows(0)
        Return String.Join(" ", r.ItemArray.Select(Function(v) CStr(v)))
    End Function

    ''' <summary>Answers the promotion search dialog with the program of this code.</summary>
    Private Shared Sub ChooseProgram(ByVal code As String)
        DialogHandler = Sub(d)
                            d.Controls.OfType(Of TextBox)().First().Text = code
                            Raise(d, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                        End Sub
    End Sub

    <Fact>
    Public Sub Job14_APromotionGivesABillDiscountOrGifts()
        Ui.Run(Sub()
                   Dim f = Bill100k()
                   ChooseProgram("P7KM2")
                   Key(f, Keys.F7)
                   Assert.Equal("5 5000 95000", Header("CK", "TienCK", "TongTien"))
                   AddDish(f, "MA01", 2)
                   f.Close()
                   ' The search dialog is answered once per screen, so the next pick is made on a new one.
                   f = Hdb()
                   ClickTable(f, "P7T1")
                   ChooseProgram("P7KM3")
                   Key(f, Keys.F7)
                   NoMessages()
                   Dim gift = Db.Table("select SoLuong, CK, ThanhTien, KhuyenMai from S04T_HOADONBAN_ITEM_tmp where ID1 = 'P7_AM' and MaHang = 'NC01'")
                   Assert.Equal("2 100 0 True", String.Join(" ", gift.Rows.Cast(Of DataRow).Single().ItemArray))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Job15_AVipCardShowsItsHolderAndGivesItsDiscount()
        Ui.Run(Sub()
                   Dim f = Bill100k()
                   Key(f, Keys.F6)
                   Assert.True(f.panTheVip.Visible)
                   Pick(f.txtMaTheVip1, "P7VIP")
                   Raise(f.txtMaTheVip1, "OnValidated", EventArgs.Empty)
                   NoMessages()
                   Assert.Equal({"Chủ thẻ P7", "7 Đường P7", "0907", "8"}, {f.txtTenKH1.aaText, f.txtDiaChi1.aaText, f.txtDienThoai1.aaText, CStr(f.txtMucChietKhau.aaText)})
                   Assert.Equal("P7VIP 8 8000 92000", Header("MaTheVip", "CK", "TienCK", "TongTien"))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Job16_ACustomerAddedThroughTheComboIsListedAndKept()
        Ui.Run(Sub()
                   Dim f = Bill100k()
                   Dim add = f.cboMaKH.Controls.OfType(Of LinkLabel)().First()
                   Click(add)
                   Dim kh = Application.OpenForms.OfType(Of S00_DanhMuc.S00F_KhachHang)().Single()
                   CType(kh.Controls.Find("btnThem", True)(0), Button).PerformClick()
                   Dim g = CType(kh.Controls.Find("g", True)(0), DataGridView)
                   g.Rows(g.Rows.Count - 1).Cells("MaKH").Value = "P7KH"
                   g.Rows(g.Rows.Count - 1).Cells("TenKH").Value = "Khách P7"
                   CType(kh.Controls.Find("btnLuu", True)(0), Button).PerformClick()
                   kh.Close()
                   Choose(f.cboMaKH, "P7KH")
                   Click(f.lnkLuuThongTin)
                   NoMessages()
                   Assert.Equal("P7KH", Header("MaKH"))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Job17_TheExtendedPanelSavesItsFields()
        Ui.Run(Sub()
                   Dim f = Bill100k()
                   Key(f, Keys.F2)
                   Assert.True(f.pnlMoRong.Visible)
                   f.txtGhiChu.aaText = "Bàn sinh nhật"
                   f.txtSoKhachHang.aaText = 6
                   Choose(f.cboNVPVu, "NV03")
                   Choose(f.cboNVChonMon, "NV02")
                   Click(f.lnkLuuThongTin)
                   Assert.False(f.pnlMoRong.Visible)
                   NoMessages()
                   Assert.Equal("Bàn sinh nhật 6 NV03 NV02", Header("GhiChu", "SoKhachHang", "NVPVu", "NVChonMon"))
                   Key(f, Keys.F2)
                   Click(f.LinkLabel2)
                   Assert.False(f.pnlMoRong.Visible)
                   f.Close()
               End Sub)
    End Sub
    <Fact>
    Public Sub Job18_HourlyBillingStartsChargesAndClears()
        Setting("TinhTienGio", "1")
        Ui.Run(Sub()
                   Dim f = Bill100k()
                   Answers.Enqueue(DialogResult.Yes)
                   Raise(f.chkTinhGio, "OnClick", EventArgs.Empty)
                   Assert.Equal("Bạn có muốn bắt đầu tính tiền giờ không?", Messages.Single())
                   Assert.Equal("True " & Now.Hour, Header("TinhGio", "GioVao"))
                   Messages.Clear()
                   ' The entry time is moved an hour back, and 30 extra minutes are charged.
                   Dim vao = Now.AddMinutes(-60)
                   f.dtpNgayVao.aaValue = vao : f.dtpNgayVao1.aaValue = vao
                   Enter(f.txtGioVao, vao.Hour) : Enter(f.txtPhutVao, vao.Minute)
                   f.txtField2.aaText = 30
                   Raise(f.LnkTinhGio, "OnClick", EventArgs.Empty)
                   NoMessages()
                   Dim line = Db.Table("select SoLuong, GiaBan, ThanhTien from S04T_HOADONBAN_ITEM_tmp where ID1 = 'P7_AM' and MaHang = 'TienGio'").Rows.Cast(Of DataRow).Single()
                   Assert.InRange(CDbl(line("SoLuong")), 1.48, 1.52)
                   Assert.Equal({60000.0, Math.Round(CDbl(line("SoLuong")) * 60000)}, {CDbl(line("GiaBan")), CDbl(line("ThanhTien"))})
                   Assert.Equal(100000 + CDbl(line("ThanhTien")), CDbl(Header("TongTien")))
                   Answers.Enqueue(DialogResult.Yes)
                   Click(f.LnkChoXoaTienGio)
                   Assert.Equal("Bạn có chắc muốn xóa tính tiền giờ?", Messages.Single())
                   Assert.Equal("False 100000", Header("TinhGio", "TongTien"))
                   Assert.Equal(0, CInt(Scalar("select count(*) from S04T_HOADONBAN_ITEM_tmp where ID1 = 'P7_AM' and MaHang = 'TienGio'")))
                   f.Close()
               End Sub)
    End Sub
End Class
