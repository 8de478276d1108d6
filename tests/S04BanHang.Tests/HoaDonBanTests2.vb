Imports S04_BanHang

''' <summary>The sales screen S04F_HoaDonBan: promotions, VIP card, customer, extended
''' information, hourly billing and the prints.</summary>
Public Class HoaDonBanTests2
    Implements IDisposable

    ''' <summary>
    ''' Each test starts from area P7KV with tables P7T1 to P7T3 and the shop data; the dishes each
    ''' bill holds are seeded separately by Bill100k or SeedBill.
    ''' </summary>
    Public Sub New()
        SeedArea("P7KV", 99, "P7QuayThu", "P7T1", "P7T2", "P7T3")
        SeedShop()
    End Sub

    ''' <summary>
    ''' Defaults runs after every test, so settings and answers that one test changes do not reach
    ''' the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Defaults()
    End Sub

    <Fact>
    Public Sub APromotionGivesABillDiscountOrGifts()
        Ui.Run(Sub()
                   Dim f = HoaDonBanTests.Bill100k()
                   ' The queued search answer picks promotion P7KM2 when F7 opens its search
                   ' dialog; on the 100000 bill it gives CK 5, so TienCK is 5000 and TongTien is
                   ' 100000 - 5000 = 95000.
                   AnswerSearch("P7KM2")
                   Key(f, Keys.F7)
                   Assert.Equal("5 5000 95000", HoaDonBanTests.Header("CK", "TienCK", "TongTien"))
                   ' Two MA01 are added after the first promotion, so the second promotion, P7KM3,
                   ' has a qualifying dish when it is applied on the next screen.
                   AddDish(f, "MA01", 2)
                   f.Close()
                   ' The search dialog is answered once per screen, so the next pick is made on a new one.
                   f = Open(New S04F_HoaDonBan())
                   ClickTable(f, "P7KV", "P7T1")
                   AnswerSearch("P7KM3")
                   Key(f, Keys.F7)
                   NoMessages()
                   ' P7KM3 is expected to add NC01 as a gift line: SoLuong 2, CK 100 and ThanhTien
                   ' 0, with KhuyenMai set, so the gift adds nothing to the total.
                   Dim gift = Db.Table("select SoLuong, CK, ThanhTien, KhuyenMai from S04T_HOADONBAN_ITEM_tmp where ID1 = 'P7_AM' and MaHang = 'NC01'")
                   Assert.Equal("2 100 0 True", String.Join(" ", gift.Rows.Cast(Of DataRow).Single().ItemArray))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AVipCardShowsItsHolderAndGivesItsDiscount()
        Ui.Run(Sub()
                   Dim f = HoaDonBanTests.Bill100k()
                   Key(f, Keys.F6)
                   Assert.True(f.panTheVip.Visible)
                   TypeIn(f.txtMaTheVip1, "P7VIP")
                   ' OnValidated is raised by hand because typing into the box alone does not run
                   ' the lookup that fills in the card holder and CK.
                   Raise(f.txtMaTheVip1, "OnValidated", EventArgs.Empty)
                   NoMessages()
                   Assert.Equal({"Chủ thẻ P7", "7 Đường P7", "0907", "8"}, {f.txtTenKH1.aaText, f.txtDiaChi1.aaText, f.txtDienThoai1.aaText, CStr(f.txtMucChietKhau.aaText)})
                   ' Card P7VIP carries 8, so on 100000 TienCK is 8000 and TongTien is 92000.
                   Assert.Equal("P7VIP 8 8000 92000", HoaDonBanTests.Header("MaTheVip", "CK", "TienCK", "TongTien"))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ACustomerAddedThroughTheComboIsListedAndKept()
        Ui.Run(Sub()
                   Dim f = HoaDonBanTests.Bill100k()
                   ' The first LinkLabel inside the combo opens the customer list as a separate
                   ' form; a row added and saved there must be offered by the combo once that form
                   ' is closed.
                   Dim add = f.cboMaKH.Controls.OfType(Of LinkLabel)().First()
                   Click(add)
                   Dim kh = Application.OpenForms.OfType(Of S00_DanhMuc.S00F_KhachHang)().Single()
                   CType(kh.Controls.Find("btnThem", True)(0), Button).PerformClick()
                   Dim g = CType(kh.Controls.Find("g", True)(0), DataGridView)
                   g.Rows(g.Rows.Count - 1).Cells("MaKH").Value = "P7KH"
                   g.Rows(g.Rows.Count - 1).Cells("TenKH").Value = "Khách P7"
                   CType(kh.Controls.Find("btnLuu", True)(0), Button).PerformClick()
                   kh.Close()
                   Pick(f.cboMaKH, "P7KH")
                   Click(f.lnkLuuThongTin)
                   NoMessages()
                   Assert.Equal("P7KH", HoaDonBanTests.Header("MaKH"))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheExtendedPanelSavesItsFields()
        Ui.Run(Sub()
                   Dim f = HoaDonBanTests.Bill100k()
                   Key(f, Keys.F2)
                   Assert.True(f.pnlMoRong.Visible)
                   f.txtGhiChu.aaText = "Bàn sinh nhật"
                   f.txtSoKhachHang.aaText = 6
                   Pick(f.cboNVPVu, "NV03")
                   Pick(f.cboNVChonMon, "NV02")
                   Click(f.lnkLuuThongTin)
                   ' Saving hides the extended panel. The second round below reopens it with F2
                   ' and clicks LinkLabel2, which must also hide it.
                   Assert.False(f.pnlMoRong.Visible)
                   NoMessages()
                   Assert.Equal("Bàn sinh nhật 6 NV03 NV02", HoaDonBanTests.Header("GhiChu", "SoKhachHang", "NVPVu", "NVChonMon"))
                   Key(f, Keys.F2)
                   Click(f.LinkLabel2)
                   Assert.False(f.pnlMoRong.Visible)
                   f.Close()
               End Sub)
    End Sub
    <Fact>
    Public Sub HourlyBillingStartsChargesAndClears()
        ' TinhTienGio must be 1 before the screen opens; chkTinhGio then asks the question, and
        ' the queued Yes answer starts the timer.
        Setting("TinhTienGio", "1")
        Ui.Run(Sub()
                   Dim f = HoaDonBanTests.Bill100k()
                   Answers.Enqueue(DialogResult.Yes)
                   Raise(f.chkTinhGio, "OnClick", EventArgs.Empty)
                   Assert.Equal("Bạn có muốn bắt đầu tính tiền giờ không?", Messages.Single())
                   ' GioVao is stored as the current hour, so the header reads "True" followed by
                   ' that hour.
                   Assert.Equal("True " & Now.Hour, HoaDonBanTests.Header("TinhGio", "GioVao"))
                   Messages.Clear()
                   ' The entry time is moved an hour back, and 30 extra minutes are charged.
                   Dim vao = Now.AddMinutes(-60)
                   ' Both date pickers and the hour and minute boxes are set, so the charge is
                   ' worked out from the moved entry time.
                   f.dtpNgayVao.aaValue = vao : f.dtpNgayVao1.aaValue = vao
                   Enter(f.txtGioVao, vao.Hour) : Enter(f.txtPhutVao, vao.Minute)
                   f.txtField2.aaText = 30
                   Raise(f.LnkTinhGio, "OnClick", EventArgs.Empty)
                   NoMessages()
                   Dim line = Db.Table("select SoLuong, GiaBan, ThanhTien from S04T_HOADONBAN_ITEM_tmp where ID1 = 'P7_AM' and MaHang = 'TienGio'").Rows.Cast(Of DataRow).Single()
                   ' The charge line bills (60 + 30) / 60 = 1.5 hours. The range 1.48 to 1.52
                   ' allows for the seconds that pass while the test runs.
                   Assert.InRange(CDbl(line("SoLuong")), 1.48, 1.52)
                   ' GiaBan is 60000 per unit, so ThanhTien is about 1.5 × 60000 = 90000 and
                   ' TongTien is about 190000.
                   Assert.Equal({60000.0, Math.Round(CDbl(line("SoLuong")) * 60000)}, {CDbl(line("GiaBan")), CDbl(line("ThanhTien"))})
                   Assert.Equal(100000 + CDbl(line("ThanhTien")), CDbl(HoaDonBanTests.Header("TongTien")))
                   Answers.Enqueue(DialogResult.Yes)
                   ' Clearing, confirmed by the queued Yes, must remove the TienGio line and set
                   ' TongTien back to 100000 with TinhGio False.
                   Click(f.LnkChoXoaTienGio)
                   Assert.Equal("Bạn có chắc muốn xóa tính tiền giờ?", Messages.Single())
                   Assert.Equal("False 100000", HoaDonBanTests.Header("TinhGio", "TongTien"))
                   Assert.Equal(0, CInt(Scalar("select count(*) from S04T_HOADONBAN_ITEM_tmp where ID1 = 'P7_AM' and MaHang = 'TienGio'")))
                   f.Close()
               End Sub)
    End Sub
    ''' <summary>Table P7T1 with CF01 (bar printer QuayBar) and MA01 (kitchen printer Bep), loaded.</summary>
    Private Shared Function BillTwoPrinters() As S04F_HoaDonBan
        SeedBill("P7_AM", "P7KV", "P7T1", "CF01", "MA01")
        ' Earlier print output is cleared first, so Printed only returns jobs made in this test.
        ClearPrinted()
        Dim f = Open(New S04F_HoaDonBan())
        ClickTable(f, "P7KV", "P7T1")
        Return f
    End Function

    Private Shared Function States() As String
        ' Joins the TrangThai of each item, ordered by MaHang, then " / " and the header
        ' TrangThai. For example, "1 1 / 1" means both items and the header are at 1.
        Return String.Join(" ", Db.Table("select TrangThai from S04T_HOADONBAN_ITEM_tmp where ID1 = 'P7_AM' order by MaHang").Rows.Cast(Of DataRow).Select(Function(r) r(0))) & " / " & HoaDonBanTests.Header("TrangThai")
    End Function

    <Fact>
    Public Sub KitchenTicketsGoToEachGroupsPrinter()
        Ui.Run(Sub()
                   Dim f = BillTwoPrinters()
                   Key(f, Keys.F3)
                   NoMessages()
                   ' Printed output is looked up by "printer - report". Each group's printer must
                   ' receive only its own dish.
                   Dim bar = Printed("QuayBar - rptPhieuCheBien"), bep = Printed("Bep - rptPhieuCheBien")
                   Assert.Contains("CF01", bar) : Assert.DoesNotContain("MA01", bar)
                   Assert.Contains("MA01", bep) : Assert.DoesNotContain("CF01", bep)
                   Assert.Contains("MA01 | MA01 | Dĩa | 1", bep)
                   ' After F3 the items and the header go to state 1, and the table turns Tomato
                   ' on the floor plan.
                   Assert.Equal("1 1 / 1", States())
                   Assert.Equal(Drawing.Color.Tomato, TableColour(f, "P7KV", "P7T1"))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheReturnedItemsListAndSlip()
        Ui.Run(Sub()
                   Dim f = BillTwoPrinters()
                   Key(f, Keys.F3)
                   ' One MA01 is returned by adding -1. The return panel then lists it with its
                   ' name and unit, and the note typed in GhiChu must reach the saved return row.
                   AddDish(f, "MA01", -1)
                   Click(f.lnkTraMon)
                   Assert.True(f.pnlTraMon.Visible)
                   Dim r = RowOf(f.gReturn, "MaHang", "MA01")
                   Assert.True(EditCell(f.gReturn, r, "GhiChu", "nguội"))
                   Raise(f.LinkLabel3, "OnClick", EventArgs.Empty)
                   NoMessages()
                   Assert.False(f.pnlTraMon.Visible)
                   Dim slip = Printed("Bep - rptTraMon")
                   Assert.Contains("MA01 | Cơm chiên | Dĩa | 1", slip)
                   Assert.Equal("Cơm chiên Dĩa", f.gReturn(r, "TenHang") & " " & f.gReturn(r, "DVT"))
                   ' Only the kitchen printer gets a return slip; nothing from this test reaches
                   ' QuayBar, so the lookup gives an empty string.
                   Assert.Equal("", Printed("QuayBar - rptTraMon"))
                   Assert.Equal("MA01 1 1 3 nguội", String.Join(" ", Db.Table("select MaHang, SoLuong, TrangThai, Field1, GhiChu from S04T_PhieuTraHangKH_ITEM_tmp where ID1 = 'P7_AM'").Rows(0).ItemArray))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub PrintingTheBillNumbersItAndPrintsThePaymentSlip()
        ' With this permission row, F9 is expected to be refused until the kitchen tickets have
        ' been printed with F3.
        Exec("insert into sys_PhanQuyen (UserName, FormName, ControlName, ChoPhep) values ('admin', 'S04F_HoaDonBan', 'LnkInCheBienRoiInThanhToan', true)")
        Ui.Run(Sub()
                   Dim f = BillTwoPrinters()
                   Key(f, Keys.F9)
                   Assert.Equal("User phải in chế biến trước khi in hóa đơn.", String.Join(" | ", Messages))
                   Messages.Clear()
                   Key(f, Keys.F3)
                   Key(f, Keys.F9)
                   NoMessages()
                   Dim slip = Printed("P7QuayThu - rptPhieuThanhToan")
                   Assert.Contains("CF01 | CF01 | Ly |", slip) : Assert.Contains("MA01", slip)
                   ' The slip total is 20000, one 10000 line each for CF01 and MA01, and it
                   ' appears both in words and as "20,000".
                   Assert.Contains(sys_Utility.sys_Utility.DocSoRaChu(20000), slip)
                   Assert.Contains(Format(20000, "#,##0"), slip)
                   Assert.Equal("2 2 / 2", States())
                   Dim id2 = CStr(HoaDonBanTests.Header("ID2"))
                   ' Printing the bill gives it an ID2 other than its ID1, and that ID2 is printed
                   ' on the slip.
                   Assert.NotEqual("P7_AM", id2)
                   Assert.Contains(id2, slip)
                   Assert.Equal("1", HoaDonBanTests.Header("Field1"))
                   Assert.False(IsDBNull(Scalar("select GioInBill from S04T_HOADONBAN_INFO_tmp where ID1 = 'P7_AM'")))
                   ' After the bill is printed the items and header go to state 2, and the table
                   ' turns RoyalBlue.
                   Assert.Equal(Drawing.Color.RoyalBlue, TableColour(f, "P7KV", "P7T1"))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheAskBeforePrintingAndCloseOnPrintSettings()
        Setting("Message_InHoaDon", "1") : Setting("LuuPhieuKhiInHD", "1")
        Ui.Run(Sub()
                   Dim f = BillTwoPrinters()
                   ' Message_InHoaDon makes F9 ask first. A Cancel answer must print nothing and
                   ' leave every state at 0.
                   Answers.Enqueue(DialogResult.Cancel)
                   Key(f, Keys.F9)
                   Assert.StartsWith("BẠN CÓ MUỐN IN HÓA ĐƠN ?", Messages.Single())
                   Assert.Equal("", Printed("rptPhieuThanhToan"))
                   Assert.Equal("0 0 / 0", States())
                   Messages.Clear()
                   Answers.Enqueue(DialogResult.Yes)
                   Key(f, Keys.F9)
                   Assert.Equal("Lưu thành công!", Messages.Last())
                   Assert.Contains("CF01", Printed("P7QuayThu - rptPhieuThanhToan"))
                   ' LuuPhieuKhiInHD saves the bill on printing: the working header row is removed
                   ' and the saved header holds TrangThai 2.
                   Assert.Equal(0, CInt(Scalar("select count(*) from S04T_HOADONBAN_INFO_tmp where ID1 = 'P7_AM'")))
                   Assert.Equal(2, CInt(Scalar("select TrangThai from S04T_HOADONBAN_INFO where ID1 = 'P7_AM'")))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub PreviewTheSlipAndOpenTheTemplates()
        Ui.Run(Sub()
                   Dim f = BillTwoPrinters()
                   AddDish(f, "MA01", -1)
                   Click(f.LnkSuaPhieuTT)
                   ' LnkSuaPhieuTT fills the report data without printing; at least one of its
                   ' tables must hold a row containing CF01.
                   Assert.Contains(Report().Values, Function(t) t.Rows.Cast(Of DataRow)().Any(Function(r) r.ItemArray.Contains("CF01")))
                   Dim shown As New List(Of String)
                   ' Each modal dialog is recorded as its title plus the items of its list boxes
                   ' and then closed, so the two template editors are seen in the order they were
                   ' opened.
                   DialogHandler = Sub(d)
                                       shown.Add(d.Text & ": " & String.Join(" ", d.Controls.OfType(Of ListBox)().SelectMany(Function(l) l.Items.Cast(Of Object)())))
                                       d.Close()
                                   End Sub
                   Click(f.LnkSuaPhieuCheBien)
                   Click(f.LnkSuaPhieuTraMon)
                   NoMessages()
                   Assert.Equal(2, shown.Count)
                   Assert.StartsWith("rptPhieuCheBien.frx", shown(0))
                   Assert.StartsWith("rptTraMon.frx", shown(1))
                   f.Close()
               End Sub)
    End Sub
End Class
