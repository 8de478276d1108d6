Imports S04_BanHang

''' <summary>The jobs of the sister sales screen S04F_HoaDonBan03, each run through the screen's own
''' controls' events on area P8KV (tables P8B1-P8B4, first on the floor).</summary>
Public Class HoaDonBan03Tests
    ''' <summary>
    ''' The same area as HoaDonBan03RulesTests, seeded again by the constructor before each test.
    ''' </summary>
    Private Const KV As String = "P8KV"

    Public Sub New()
        SeedArea(KV, -100, "P8May", "P8B1", "P8B2", "P8B3", "P8B4")
        SeedShop()
    End Sub

    <Fact>
    Public Sub ChooseTable_NewBillOrTheTablesOpenBill_CashierIsTheLoggedUser()
        ' P8B2 has an open bill with two units sent to the kitchen (state 1) and cashier NV02.
        SeedBill("P8_J1", KV, "P8B2", "P8M1:2:1")
        Exec("update S04T_HOADONBAN_INFO_tmp set MaNVLap = 'NV02' where ID1 = 'P8_J1'")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   Assert.Equal("P8B1", f.txtMaBan.aaText)
                   ' A free table gets a new bill id starting with BL and no lines; Rows.Count - 1
                   ' leaves out the grid's header row.
                   Assert.StartsWith("BL", f.txtID1.aaText)
                   Assert.Equal(0, f.gItem.Rows.Count - 1)
                   ClickTable(f, KV, "P8B2")
                   Assert.Equal("P8_J1", f.txtID1.aaText)
                   Assert.Equal("P8M1", Column(f.gItem, "MaHang"))
                   ' After the bill is loaded, the cashier box shows NV01, not the NV02 stored on
                   ' it.
                   Assert.Equal("NV01", f.cboMaNVLap.aaValueCode)
                   ' Tomato is the colour asserted for a table whose bill has lines sent to the
                   ' kitchen.
                   Assert.Equal(Drawing.Color.Tomato, TableColour(f, KV, "P8B2"))
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub QuickPickByCode_F12_LoadsTheTablesBill()
        SeedBill("P8_J2", KV, "P8B3", "P8M2:1:0")
        ' Gives P8B3's bill a discount, a service charge, a note and state 1, so the new bill on
        ' P8B4 can be checked for none of them carrying over.
        Exec("update S04T_HOADONBAN_INFO_tmp set CK = 10, PhiPhucVu = 5, GhiChu = 'x', TrangThai = 1 where ID1 = 'P8_J2'")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ' F12 is expected to clear the quick-pick box, whatever it holds.
                   f.txtChonBan.aaText = "x"
                   Key(f, Keys.F12)
                   Assert.Equal("", f.txtChonBan.aaText)
                   f.txtChonBan.aaText = "P8B3"
                   ' Enter in the quick-pick box loads that table's bill and area, then moves
                   ' focus to the dish box.
                   Key(f.txtChonBan, Keys.Enter)
                   Assert.Equal("P8_J2", f.txtID1.aaText)
                   Assert.Equal(KV, f.txtMaKV.aaText)
                   Assert.Equal("P8M2", Column(f.gItem, "MaHang"))
                   Assert.True(f.txtDishID.Focused)
                   ' P8B4 is free, so the next dish starts a new bill there.
                   f.txtChonBan.aaText = "P8B4"
                   Key(f.txtChonBan, Keys.Enter)
                   AddDish(f, "P8M1", 1)
                   f.Close()
               End Sub)
        ' The new bill's CK, PhiPhucVu, GhiChu and TrangThai read 0, 0, empty and 0 instead of
        ' P8B3's 10, 5, x and 1. Its total of 10000 is one P8M1 at the 10,000 shown in
        ' MenuPricesAndGroups.
        Assert.Equal("0 0  0 10000", String.Join(" ", Db.Table("select CK, PhiPhucVu, GhiChu, TrangThai, TongTien from S04T_HOADONBAN_INFO_tmp where MaKV = @p0 and MaBan = 'P8B4'", KV).Rows(0).ItemArray))
    End Sub

    <Fact>
    Public Sub DishWithNoTableChosen_GoesToTheFirstFreeTable()
        ' P8B1 is taken, so the dish is expected on P8B2.
        SeedBill("P8_J3", KV, "P8B1", "P8M2:1:0")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ' No table is clicked first, so the screen has to choose the table itself.
                   AddDish(f, "P8M1", 2)
                   Assert.Equal("P8B2", f.txtMaBan.aaText)
                   f.Close()
               End Sub)
        Assert.Equal("P8M1:2:0", Lines(KV, "P8B2"))
    End Sub

    <Fact>
    Public Sub DishByCodeAndQuantity_SamePriceMerges()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' P8M1 again at the same price merges into its first line, 2 + 1 = 3, so the
                   ' grid keeps two lines.
                   AddDish(f, "P8M1", 2)
                   AddDish(f, "P8M2", 1)
                   AddDish(f, "P8M1", 1)
                   Assert.Equal("P8M1 P8M2", Column(f.gItem, "MaHang"))
                   ' After each add, the code box is cleared and the quantity box returns to 1.
                   Assert.Equal("", f.txtDishID.aaText)
                   Assert.Equal("1", f.txtQty.aaText)
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   f.Close()
               End Sub)
        Assert.Equal("P8M1:3:0 P8M2:1:0", Lines(KV, "P8B1"))
        ' TienHang 45,000 = 3 × 10,000 for P8M1 + 1 × 15,000 for P8M2.
        Assert.Equal(45000.0, CDbl(Head(KV, "P8B1", "TienHang")))
    End Sub

    <Fact>
    Public Sub DoubleClickOnTheMenu_AddsOneAtTheCurrentPrice()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' RowOf finds P8M2's menu row; column 3 is the cell that is double-clicked.
                   Dim r = RowOf(f.gDish, "MaHang", "P8M2")
                   Press(f.gDish, r, 3, "MouseDoubleClick")
                   Press(f.gDish, r, 3, "MouseDoubleClick")
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   ' The two double-clicks merge into one line: 2 × 15,000 = 30000.
                   Assert.Equal("30000", Column(f.gItem, "ThanhTien"))
                   f.Close()
               End Sub)
        Assert.Equal("P8M2:2:0", Lines(KV, "P8B1"))
        ' The line's name is taken from the menu.
        Assert.Equal("Món P8 hai", Scalar("select TenHang from S04T_HOADONBAN_ITEM_tmp i join S04T_HOADONBAN_INFO_tmp h on h.ID1 = i.ID1 where h.MaBan = 'P8B1' and h.MaKV = @p0", KV))
    End Sub

    <Fact>
    Public Sub MenuPricesAndGroups()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ' A single click on a menu row shows its code, name and price in lblGia.
                   Press(f.gDish, RowOf(f.gDish, "MaHang", "P8M1"), 3, "Click")
                   Assert.Equal("P8M1 - Món P8 một, Giá bán: 10,000", f.lblGia.Text)
                   ' Group rows are collected from row 1 on, leaving out the header row.
                   ' expanded() renders each group as + or -.
                   Dim nodes = Enumerable.Range(1, f.gDish.Rows.Count - 1).Where(Function(i) f.gDish.Rows(i).IsNode).ToList()
                   Dim expanded = Function() nodes.Select(Function(i) If(f.gDish.Rows(i).Node.Expanded, "+", "-")).Aggregate(Function(a, b) a & b)
                   ' btnGomNhom collapses every group. A click on the first group's cell in column
                   ' 1 expands that group alone, giving "+-". btnHienThiMon then expands them all.
                   Click(f.btnGomNhom)
                   Assert.DoesNotContain("+", expanded())
                   Press(f.gDish, nodes(0), 1, "MouseClick")
                   Assert.StartsWith("+-", expanded())
                   Click(f.btnHienThiMon)
                   Assert.DoesNotContain("-", expanded())
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub NegativeQuantity_ReducesANewLine_ReturnsAKitchenPrintedOne()
        ' P8B1 has three unsent P8M1 and two sent P8M2. P8B2 has two unsent P8M2.
        SeedBill("P8_J7", KV, "P8B1", "P8M1:3:0", "P8M2:2:1")
        SeedBill("P8_J7b", KV, "P8B2", "P8M2:2:0")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' On an unsent line, -1 just lowers the quantity (3 to 2). On the sent P8M2
                   ' line it becomes a return, listed in gReturn.
                   AddDish(f, "P8M1", -1)
                   AddDish(f, "P8M2", -1)
                   Assert.Equal("P8M2", Column(f.gReturn, "MaHang"))
                   ' The next dish after a return is added.
                   AddDish(f, "P8M1", 1)
                   ' P8B2's open P8M2 line was priced 10,000 and P8M2 now sells at 15,000: -1 still reduces it.
                   ClickTable(f, KV, "P8B2")
                   AddDish(f, "P8M2", -1)
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   f.Close()
               End Sub)
        Assert.Equal("P8M2:1:0", Lines(KV, "P8B2"))
        ' P8M1 is back at 3 after -1 then +1. P8M2 drops to one unit still at state 1, and the
        ' return slip holds the returned unit at the same state.
        Assert.Equal("P8M1:3:0 P8M2:1:1", Lines(KV, "P8B1"))
        Assert.Equal("P8M2:1:1", Lines(KV, "P8B1", "S04T_PhieuTraHangKH_ITEM_tmp"))
    End Sub

    <Fact>
    Public Sub RightDoubleClick_TakesOneBack_AFractionOpensTheQuantityPanel()
        ' Three lines: two unsent P8M1, two printed P8M2, and a sent P8M2 with a fractional
        ' quantity of 1.5.
        SeedBill("P8_J8", KV, "P8B1", "P8M1:2:0", "P8M2:2:2", "P8M2:1.5:1")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' On row 1 the right double-click removes one unsent unit with no return. On
                   ' row 2 it takes back one printed unit as a return.
                   Press(f.gItem, 1, 3, "MouseDoubleClick", MouseButtons.Right)
                   Press(f.gItem, 2, 3, "MouseDoubleClick", MouseButtons.Right)
                   Assert.False(f.pnlSoLuongTra.Visible)
                   ' The fractional row opens the quantity panel instead, and the line is left
                   ' unchanged.
                   Press(f.gItem, 3, 3, "MouseDoubleClick", MouseButtons.Right)
                   Assert.True(f.pnlSoLuongTra.Visible)
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   f.Close()
               End Sub)
        Assert.Equal("P8M1:1:0 P8M2:1:2 P8M2:1.5:1", Lines(KV, "P8B1"))
        Assert.Equal(0L, Stale("P8_J8"))
        ' Only the row-2 take-back reaches the return slip, and it keeps the source line's state
        ' 2.
        Assert.Equal("P8M2:1:2", Lines(KV, "P8B1", "S04T_PhieuTraHangKH_ITEM_tmp"))
    End Sub

    <Fact>
    Public Sub ReturnAChosenQuantity_FromThePanel()
        SeedBill("P8_J9", KV, "P8B1", "P8M1:1.5:1")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   Press(f.gItem, 1, 3, "MouseDoubleClick", MouseButtons.Right)
                   ' Returning 0.5 of 1.5 leaves 1 on the line and 0.5 on the return slip, both at
                   ' state 1, and closes the panel.
                   f.txtSoLuongTra.aaText = "0.5"
                   Click(f.btnTraMon)
                   Assert.False(f.pnlSoLuongTra.Visible)
                   Assert.Equal("P8M1", Column(f.gReturn, "MaHang"))
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   f.Close()
               End Sub)
        Assert.Equal("P8M1:1:1", Lines(KV, "P8B1"))
        Assert.Equal(0L, Stale("P8_J9"))
        Assert.Equal("P8M1:0.5:1", Lines(KV, "P8B1", "S04T_PhieuTraHangKH_ITEM_tmp"))
    End Sub

    <Fact>
    Public Sub EditALine_RecomputesItAndTheTotals()
        SeedBill("P8_J10", KV, "P8B1", "P8M1:1:0")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' The price cell rejects the edit, while quantity and line discount accept
                   ' theirs.
                   Assert.False(EditCell(f.gItem, 1, "GiaBan", "1"))
                   Assert.True(EditCell(f.gItem, 1, "SoLuong", "4"))
                   Assert.True(EditCell(f.gItem, 1, "CK", "10"))
                   ' 4 × 10,000 = 40,000, less 10% = 36,000, on the line and in the bill total.
                   Assert.Equal("36000", Column(f.gItem, "ThanhTien"))
                   Assert.Equal(36000.0, CDbl(f.txtTongTien.aaText))
                   ' Choosing another table leaves the edited bill, and the stored values are then
                   ' read back from the database.
                   ClickTable(f, KV, "P8B2")
                   f.Close()
               End Sub)
        Assert.Equal("P8M1:4:0", Lines(KV, "P8B1"))
        Assert.Equal(36000.0, CDbl(Head(KV, "P8B1", "TongTien")))
    End Sub

    <Fact>
    Public Sub BillDiscountServiceChargeAndTax()
        SeedBill("P8_J11", KV, "P8B1", "P8M1:2:0")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' Worked on 2 × 10,000 = 20,000: the 10% discount leaves 18,000, 5% service on
                   ' the 20,000 gross adds 1,000, and 10% tax on 18,000 adds 1,800, for 20,800.
                   Enter(f.txtCK, 10)
                   Enter(f.txtPhiPhucVu, 5)
                   Pick(f.cboThueSuat, "10")
                   Assert.Equal(20800.0, CDbl(f.txtTongTien.aaText))
                   ' Entering the discount as an amount, 4,000 of 20,000, turns CK into 20%.
                   Enter(f.txtTienCK, 4000)
                   Assert.Equal(20.0, CDbl(f.txtCK.aaText))
                   f.Close()
               End Sub)
        Dim h = Db.Table("select CK, TienCK, TienPhiPhucVu, ThueSuat, TienThue, TongTien from S04T_HOADONBAN_INFO_tmp where ID1 = 'P8_J11'").Rows(0)
        ' With that discount the tax is 10% of 16,000 = 1,600, and the total is 16,000 + 1,000 +
        ' 1,600 = 18,600.
        Assert.Equal("20 4000 1000 10 1600 18600", String.Join(" ", h.ItemArray))
    End Sub

    <Fact>
    Public Sub CashGiven_ShowsTheChange()
        SeedBill("P8_J12", KV, "P8B1", "P8M1:2:0")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' Given 50,000 against a 20,000 bill, the change is 30,000 and TamUng records
                   ' the 20,000. OnValidated is raised directly because setting the text does not
                   ' fire it.
                   f.txtField4.aaText = 50000
                   Raise(f.txtField4, "OnValidated", EventArgs.Empty)
                   Assert.Equal(30000.0, CDbl(f.txtTienTraLai.aaText))
                   Assert.Equal(20000.0, CDbl(f.txtTamUng.aaText))
                   ClickTable(f, KV, "P8B2")
                   f.Close()
               End Sub)
        ' Field4 keeps the cash given; the values are read after another table was chosen.
        Assert.Equal(50000.0, CDbl(Head(KV, "P8B1", "Field4")))
        Assert.Equal(20000.0, CDbl(Head(KV, "P8B1", "TamUng")))
    End Sub

    <Fact>
    Public Sub PromotionProgram_BillDiscount()
        SeedBill("P8_J13", KV, "P8B1", "P8M1:2:0")
        Exec("delete from S07T_KM_HoaDon where ID1 = 'P8KM'")
        Exec("delete from S07T_ChuongTrinhKM where ID1 = 'P8KM'")
        ' A bill promotion whose row applies CK 10 from 10,000 up.
        Exec("insert into S07T_ChuongTrinhKM (ID1, ID2, TenKM, LoaiKMai) values ('P8KM', 'P8KM', 'Giảm 10%', 'KMHoaDon')")
        Exec("insert into S07T_KM_HoaDon (ID1, TuTien, STCK, CK) values ('P8KM', 10000, FALSE, 10)")
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan03())
                       ClickTable(f, KV, "P8B1")
                       ' AnswerSearch supplies P8KM to the lookup that btnKMai opens.
                       AnswerSearch("P8KM")
                       Click(f.btnKMai)
                       ' 20,000 is past the 10,000 threshold, so 10% gives 2,000 off and a total
                       ' of 18,000.
                       Assert.Equal(2000.0, CDbl(f.txtTienCK.aaText))
                       f.Close()
                   End Sub)
        Finally
            Exec("delete from S07T_ChuongTrinhKM where ID1 = 'P8KM'")
        End Try
        Assert.Equal(10.0, CDbl(Head(KV, "P8B1", "CK")))
        Assert.Equal(18000.0, CDbl(Head(KV, "P8B1", "TongTien")))
    End Sub

    <Fact>
    Public Sub VipCard_ItsDiscountApplies()
        SeedBill("P8_J14", KV, "P8B1", "P8M1:2:0")
        Exec("delete from S07T_TheVip where MaThe = 'P8VIP'")
        Exec("insert into S07T_TheVip (MaThe, TenKH, MucChietKhau) values ('P8VIP', 'Khách VIP P8', 15)")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' The card's 15% of 20,000 = 3,000 is stored as TienCK, and the card code is
                   ' saved on the header.
                   Click(f.btnTheVip)
                   Assert.True(f.panTheVip.Visible)
                   f.txtMaTheVip1.aaText = "P8VIP"
                   ' Enter looks the card up and fills in the customer name; OnValidated is raised
                   ' as well.
                   Key(f.txtMaTheVip1, Keys.Enter)
                   Raise(f.txtMaTheVip1, "OnValidated", EventArgs.Empty)
                   Assert.Equal("Khách VIP P8", f.txtTenKH1.aaText)
                   f.Close()
               End Sub)
        Assert.Equal("P8VIP", Head(KV, "P8B1", "MaTheVip"))
        Assert.Equal(3000.0, CDbl(Head(KV, "P8B1", "TienCK")))
    End Sub

    <Fact>
    Public Sub Customer_AddedThroughTheLink_ThenPicked()
        SeedBill("P8_J15", KV, "P8B1", "P8M1:2:0")
        Exec("delete from S00T_KhachHang where MaKH = 'P8KH'")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' The combo's link opens S00F_KhachHang. The new row is typed straight into
                   ' that grid's DataTable and saved, and the form is closed so the combo can pick
                   ' the new customer.
                   Click(f.cboMaKH.Controls.OfType(Of LinkLabel)().First())
                   Dim kh = Application.OpenForms("S00F_KhachHang")
                   CType(kh.Controls.Find("btnThem", True)(0), Button).PerformClick()
                   Dim dt = CType(CType(kh.Controls.Find("g", True)(0), DataGridView).DataSource, DataTable)
                   dt.Rows(dt.Rows.Count - 1)("MaKH") = "P8KH"
                   dt.Rows(dt.Rows.Count - 1)("TenKH") = "Khách P8"
                   CType(kh.Controls.Find("btnLuu", True)(0), Button).PerformClick()
                   kh.Close()
                   Pick(f.cboMaKH, "P8KH")
                   f.Close()
               End Sub)
        Assert.Equal("P8KH", Head(KV, "P8B1", "MaKH"))
    End Sub

    <Fact>
    Public Sub ExtendedInformation_SavedFromThePanel()
        SeedBill("P8_J16", KV, "P8B1", "P8M1:2:0")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' F2 opens the extended panel; lnkLuuThongTin saves the guest count and serving
                   ' staff and hides the panel.
                   Key(f, Keys.F2)
                   Assert.True(f.pnlMoRong.Visible)
                   f.txtSoKhachHang.aaText = 4
                   Pick(f.cboNVPVu, "NV03")
                   Click(f.lnkLuuThongTin)
                   Assert.False(f.pnlMoRong.Visible)
                   f.Close()
               End Sub)
        Assert.Equal(4, CInt(Head(KV, "P8B1", "SoKhachHang")))
        Assert.Equal("NV03", Head(KV, "P8B1", "NVPVu"))
    End Sub

    <Fact>
    Public Sub HourlyBilling_StartThenCompute()
        ' Hourly billing is on for this test only; the Finally resets it.
        Exec("update S00T_HeThong set GiaTri = '1' where MaTS = 'TinhTienGio'")
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan03())
                       ClickTable(f, KV, "P8B1")
                       AddDish(f, "P8M1", 1)
                       ' The Yes answers the question raised when chkTinhGio is ticked.
                       Ui.Answers.Enqueue(DialogResult.Yes)
                       Click(f.chkTinhGio)
                       Assert.True(f.chkTinhGio.Checked)
                       Dim vao = Now.AddHours(-2)
                       ' The start time is two hours back.
                       f.dtpNgayVao1.aaValue = vao.Date : f.txtGioVao1.aaText = vao.Hour : f.txtPhutVao1.aaText = vao.Minute
                       Click(f.lnkTienGio)
                       Assert.True(f.pnlTienGio.Visible)
                       ' After both clicks on LnkTinhGio, the assertions expect the panel closed
                       ' and a single TienGio line on the bill.
                       Click(f.LnkTinhGio)
                       Click(f.LnkTinhGio)
                       Assert.False(f.pnlTienGio.Visible)
                       f.Close()
                   End Sub)
        Finally
            Exec("update S00T_HeThong set GiaTri = '0' where MaTS = 'TinhTienGio'")
        End Try
        Assert.True(CBool(Head(KV, "P8B1", "TinhGio")))
        Dim g = Db.Table("select i.SoLuong, i.ThanhTien from S04T_HOADONBAN_ITEM_tmp i join S04T_HOADONBAN_INFO_tmp h on h.ID1 = i.ID1 where h.MaKV = @p0 and i.MaHang = 'TienGio'", KV)
        Assert.Equal(1, g.Rows.Count)
        ' The quantity is the hours, 2 to 2.02 to allow for the time the test takes. The amount
        ' range equals that quantity range at 60,000 per hour.
        Assert.InRange(CDbl(g.Rows(0)(0)), 2.0, 2.02)
        Assert.InRange(CDbl(g.Rows(0)(1)), 120000.0, 121200.0)
    End Sub

    <Fact>
    Public Sub KitchenTicket_PrintsAndMarksTheLinesSent()
        SeedBill("P8_J18", KV, "P8B1", "P8M1:2:0")
        ClearPrinted()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' F3 sends the lines to the kitchen: bill and line states become 1, the table
                   ' turns Tomato, and a kitchen ticket is captured.
                   Key(f, Keys.F3)
                   Assert.Equal("1", f.txtTrangThai.aaText)
                   Assert.Equal(Drawing.Color.Tomato, TableColour(f, KV, "P8B1"))
                   f.Close()
               End Sub)
        Dim s = Printed("P8Bep - rptPhieuCheBien")
        Assert.True(s.Contains("P8M1"), s)
        Assert.Equal("P8M1:2:1", Lines(KV, "P8B1"))
        Assert.Equal(1, CInt(Head(KV, "P8B1", "TrangThai")))
    End Sub

    <Fact>
    Public Sub ReturnSlip_PrintsAndMarksTheReturnsState3()
        SeedBill("P8_J19", KV, "P8B1", "P8M2:2:1")
        ClearPrinted()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' Returning one sent P8M2 creates a return line, whose note can be edited in
                   ' the return panel.
                   AddDish(f, "P8M2", -1)
                   Click(f.lnkTraMon)
                   Assert.True(f.pnlTraMon.Visible)
                   Assert.True(EditCell(f.gReturn, 1, "GhiChu", "nguội"))
                   ' The return row must be current before LinkLabel3 prints the slip.
                   f.gReturn.Row = 1 : f.gReturn.Col = 1
                   Click(f.LinkLabel3)
                   Assert.False(f.pnlTraMon.Visible)
                   f.Close()
               End Sub)
        Dim s = Printed("P8Bep - rptTraMon")
        Assert.True(s.Contains("P8M2"), s)
        ' The printed return line moves to state 3 and keeps its note.
        Assert.Equal("P8M2:1:3", Lines(KV, "P8B1", "S04T_PhieuTraHangKH_ITEM_tmp"))
        Assert.Equal("nguội", Scalar("select r.GhiChu from S04T_PhieuTraHangKH_ITEM_tmp r where r.ID1 = 'P8_J19'"))
    End Sub

    <Fact>
    Public Sub PrintTheBill_F9()
        SeedBill("P8_J20", KV, "P8B1", "P8M1:2:0", "P8M2:1:1")
        ' Cashier NV02 is seeded so the test can show that printing replaces it.
        Exec("update S04T_HOADONBAN_INFO_tmp set MaNVLap = 'NV02' where ID1 = 'P8_J20'")
        ClearPrinted()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' F9 prints the payment slip: state 2 on the bill and every line, cashier NV01,
                   ' and an ID2 starting with HD.
                   Key(f, Keys.F9)
                   Assert.Equal("2", f.txtTrangThai.aaText)
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   f.Close()
               End Sub)
        Dim s = Printed("P8May - rptPhieuThanhToan")
        ' 30,000 matches three units at 10,000 each, the price the seeded lines carry.
        Assert.True(s.Contains("P8M1") AndAlso s.Contains("30,000"), s)
        Assert.Equal("P8M1:2:2 P8M2:1:2", Lines(KV, "P8B1"))
        Assert.Equal(2, CInt(Head(KV, "P8B1", "TrangThai")))
        Assert.Equal("NV01", Head(KV, "P8B1", "MaNVLap"))
        Assert.StartsWith("HD", Head(KV, "P8B1", "ID2"))
    End Sub

    <Fact>
    Public Sub PreviewThePaymentSlip()
        SeedBill("P8_J21", KV, "P8B1", "P8M1:2:0")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' LnkSuaPhieuTT opens a report preview; its tables are read before the screen
                   ' is closed.
                   Click(f.LnkSuaPhieuTT)
                   Assert.Equal("S04F_HoaDonBan", Application.OpenForms.OfType(Of POSReport.frmReport)().Single().Text)
                   Dim tables = Report().Values.ToList()
                   f.Close()
                   ' tables(1) holds the lines and tables(0) the header, whose TongCong shows 2 ×
                   ' 10,000.
                   Assert.Contains("P8M1", String.Join(" ", tables(1).Rows(0).ItemArray))
                   Assert.Contains("20,000", CStr(tables(0).Rows(0)("TongCong")))
                   Assert.Contains(tables, Function(t) t.TableName = "ThamSo")
               End Sub)
    End Sub

    <Fact>
    Public Sub PayAndClose_F4_MovesThePrintedBillToTheSavedTables()
        ' P8B1's bill is printed; P8B2's is not.
        SeedBill("P8_J22", KV, "P8B1", "P8M1:2:2")
        SeedBill("P8_J22b", KV, "P8B2", "P8M1:1:0")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B2")
                   ' F4 refuses a bill whose payment slip has not been printed.
                   Key(f, Keys.F4)
                   Assert.Contains("Bạn chưa in phiếu thanh toán!", Messages.Single())
                   ClickTable(f, KV, "P8B1")
                   Key(f, Keys.F4)
                   Assert.Equal("Lưu thành công!", Messages.Last())
                   Assert.Equal("", f.txtID1.aaText)
                   Assert.Equal(Drawing.Color.AliceBlue, TableColour(f, KV, "P8B1"))
                   f.Close()
               End Sub)
        ' The paid bill leaves the open tables, its line is in the saved items at state 2, TamUng
        ' equals the 20,000 total, and P8B2 is untouched.
        Assert.Equal("", Lines(KV, "P8B1"))
        Assert.Equal("P8M1:2:2", Lines(KV, "P8B1", "S04T_HOADONBAN_ITEM"))
        Assert.Equal(20000.0, CDbl(Scalar("select TamUng from S04T_HOADONBAN_INFO where ID1 = 'P8_J22'")))
        Assert.Equal("P8M1:1:0", Lines(KV, "P8B2"))
    End Sub

    <Fact>
    Public Sub MoveThenMergeAWholeTable()
        SeedBill("P8_J23", KV, "P8B1", "P8M1:1:0", "P8M2:2:1")
        SeedBill("P8_J23b", KV, "P8B2", "P8M1:2:0", "P8M2:1:0")
        Exec("delete from S04T_LogChuyenGopBan where ID1 in ('P8_J23', 'P8_J23b')")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   ' The return is made before moving: P8M2:2:1 becomes 1:1 plus a return slip,
                   ' which must follow the bill through both moves.
                   AddDish(f, "P8M2", -1)
                   Click(f.lnkChuyenGopBan)
                   Assert.True(f.pnlGopBan.Visible)
                   Pick(f.cboKhuVucChuyen, KV)
                   Pick(f.cboBanChuyen, "P8B3")
                   Click(f.lnkThucHienChuyenBan)
                   Assert.Equal("P8B3", f.txtMaBan.aaText)
                   Click(f.lnkChuyenGopBan)
                   ' Setting Checked and raising the click both put the panel in merge mode.
                   f.rabGopBan.Checked = True
                   Click(f.rabGopBan)
                   Pick(f.cboKhuVucChuyen, KV)
                   Pick(f.cboBanChuyen, "P8B2")
                   Click(f.lnkThucHienChuyenBan)
                   Assert.Equal("P8B2", f.txtMaBan.aaText)
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   f.Close()
               End Sub)
        Assert.Equal("", Lines(KV, "P8B1"))
        Assert.Equal("", Lines(KV, "P8B3"))
        ' P8M1 merges 1 + 2 into 3. The two P8M2 lines differ in state, so they stay apart: P8B2's
        ' unsent unit and P8B1's sent one.
        Assert.Equal("P8M1:3:0 P8M2:1:0 P8M2:1:1", Lines(KV, "P8B2"))
        Assert.Equal("P8M2:1:1", Lines(KV, "P8B2", "S04T_PhieuTraHangKH_ITEM_tmp"))
        ' The return slip now belongs to the target bill P8_J23b and points at P8B2.
        Assert.Equal("P8B2", Scalar("select MaBan from S04T_PhieuTraHangKH_INFO_tmp where ID1 = 'P8_J23b'"))
        Assert.Equal(0L, Stale("P8_J23b"))
        ' Log rows in ID order: first the move from P8B1 to P8B3, then the merge of P8B3 into
        ' P8B2.
        Assert.Equal({"ChuyenBan P8B1>P8B3", "GopBan P8B3>P8B2"}, Db.Table("select concat(Loai, ' ', MaBanCu, '>', MaBanMoi) from S04T_LogChuyenGopBan where ID1 in ('P8_J23', 'P8_J23b') order by ID").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
    End Sub

    <Fact>
    Public Sub SplitBill_OpensTheSplitScreen_AndReloadsAfterItPrints()
        SeedBill("P8_J24", KV, "P8B1", "P8M1:2:0")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   Dim opened As Form = Nothing
                   ' The handler acts for the user on the split screen: it moves row 1 across,
                   ' prints with F9 and closes.
                   Ui.DialogHandler = Sub(d)
                                          opened = d
                                          Dim t = CType(d, S04F_TachBill02)
                                          t.gLeft.Row = 1
                                          Click(t.btlLeft)
                                          Click(t.btnF9)
                                          t.Close()
                                      End Sub
                   Click(f.LnkTachBill)
                   Assert.IsType(Of S04F_TachBill02)(opened)
                   ' Back on the screen the bill is reloaded: one unit stays unsent, the split-off
                   ' unit is printed, and the bill is at state 2.
                   Assert.Equal("0 2", Column(f.gItem, "TrangThai"))
                   Assert.Equal("2", f.txtTrangThai.aaText)
                   f.Close()
               End Sub)
        Assert.Equal("P8M1:1:0 P8M1:1:2", Lines(KV, "P8B1"))
    End Sub

    <Fact>
    Public Sub CreateADishOnTheFly_GoodsCounter()
        Exec("delete from S00T_HangHoa where TenHang_V = 'Món P8 mới'")
        Dim so = CInt(Scalar("select SoCuoi from sys_Counter where LoaiCT = 'HangHoa'"))
        Dim ma As String = ""
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan03())
                       ' Quick-create with radHangHoa draws an HH code; the HangHoa counter is
                       ' expected to rise by exactly one.
                       Click(f.lnkTaoMonNhanh)
                       Assert.True(f.pnlTaoMon.Visible)
                       f.radHangHoa.Checked = True
                       Click(f.radHangHoa)
                       ma = f.txtMaHang.aaText
                       Assert.StartsWith("HH", ma)
                       f.txtTenHang_V.aaText = "Món P8 mới"
                       f.txtDVT.aaText = "Ly"
                       Pick(f.cboNhomHang, "P8N")
                       ' The 12,000 entered in BG01 is stored with the dish, and LoaiHH is 1 with
                       ' this choice.
                       Assert.True(EditCell(f.gPrice, 1, "BG01", "12000"))
                       Click(f.lnkTaoMon)
                       Assert.Equal("Đã thêm món thành công.", Messages.Single())
                       Assert.False(f.pnlTaoMon.Visible)
                       ' RowOf finding the new code shows that the menu was refreshed.
                       RowOf(f.gDish, "MaHang", ma)
                       f.Close()
                   End Sub)
            Dim h = Db.Table("select h.TenHang_V, h.NhomHang, h.LoaiHH, g.BG01 from S00T_HangHoa h join S00T_BangGia g on g.MaHang = h.MaHang where h.MaHang = @p0", ma).Rows(0)
            Assert.Equal("Món P8 mới P8N 1 12000", String.Join(" ", h.ItemArray))
            Assert.Equal(so + 1, CInt(Scalar("select SoCuoi from sys_Counter where LoaiCT = 'HangHoa'")))
        Finally
            ' Cleaned up by name because the generated code is only known if the UI run got far
            ' enough.
            Exec("delete from S00T_HangHoa where TenHang_V = 'Món P8 mới'")
        End Try
    End Sub

    <Fact>
    Public Sub QuickReport_PrintsTheDaysSums()
        ' A saved invoice dated today for NV01, so the quick report has something to sum.
        Exec("insert into S04T_HOADONBAN_INFO (ID1, ID2, MaKV, MaBan, TrangThai, Field3, NgayLap, MaNVLap, TongTien, LoaiThanhToan) values ('P8_J26', 'P8_J26', @p0, 'P8B1', 2, now(), now(), 'NV01', 12345, 'TM')", KV)
        Exec("insert into S04T_HOADONBAN_ITEM (ID1, MaHang, TenHang, SoLuong, ThanhTien) values ('P8_J26', 'P8M1', 'Món P8 một', 1, 12345)")
        ClearPrinted()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ' The Yes answers the question F8 asks.
                   Ui.Answers.Enqueue(DialogResult.Yes)
                   Key(f, Keys.F8)
                   f.Close()
               End Sub)
        Dim s = Printed("MacDinh - rptGetReport_Fast")
        Assert.Contains("[Info]", s)
        Assert.Contains("NV01 | Quản trị", s)
        Assert.Contains("[Item]", s)
        Assert.Contains("P8M1 | Món P8 một", s)
        Assert.Contains("[DiaChi]", s)
    End Sub

    <Fact>
    Public Sub Refresh_F5_RebuildsTheFloorAndItsColours()
        Exec("delete from S00T_Ban where MaKV = @p0 and MaBan = 'P8B5'", KV)
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan03())
                       ' The table and bill are added after the screen opened, so only the F5
                       ' rebuild can show them.
                       Exec("insert into S00T_Ban (MaKV, MaBan, STTu) values (@p0, 'P8B5', 5)", KV)
                       SeedBill("P8_J27", KV, "P8B4", "P8M1:1:0")
                       Key(f, Keys.F5)
                       ' The call checks that P8B5 now has a button on the floor; its colour is
                       ' not asserted.
                       TableColour(f, KV, "P8B5")
                       ' Goldenrod is the colour asserted for a table whose bill has only unsent
                       ' lines.
                       Assert.Equal(Drawing.Color.Goldenrod, TableColour(f, KV, "P8B4"))
                       f.Close()
                   End Sub)
        Finally
            Exec("delete from S00T_Ban where MaKV = @p0 and MaBan = 'P8B5'", KV)
        End Try
    End Sub

    <Fact>
    Public Sub Closing_SavesPanelPositionsAndGridLayouts()
        ' This screen's grid layouts are stored under MaLuoi names starting with S04F_HoaDonBan.
        Exec("delete from sys_DinhDangLuoi where MaLuoi like 'S04F_HoaDonBan.%'")
        SeedBill("P8_J28", KV, "P8B1", "P8M1:1:0")
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan03())
                       ' The panel position goes to Position.xml in the startup folder and the
                       ' column width to sys_DinhDangLuoi; a reopened screen restores both.
                       f.pnlGopBan.Location = New Drawing.Point(37, 41)
                       f.gItem.Cols("TenHang").Width = 123
                       f.Close()
                       Dim pos As New DataTable
                       pos.ReadXml(IO.Path.Combine(Application.StartupPath, "Position.xml"))
                       Assert.Equal("37 41", pos.Rows(0)("X") & " " & pos.Rows(0)("Y"))
                       f = Open(New S04F_HoaDonBan03())
                       Assert.Equal(123, f.gItem.Cols("TenHang").Width)
                       ClickTable(f, KV, "P8B1")
                       Click(f.lnkChuyenGopBan)
                       Assert.Equal(New Drawing.Point(37, 41), f.pnlGopBan.Location)
                       f.Close()
                   End Sub)
            Assert.Equal(123, CInt(Scalar("select DoRong from sys_DinhDangLuoi where MaLuoi = 'S04F_HoaDonBan.gItem' and TenCot = 'TenHang'")))
        Finally
            Exec("delete from sys_DinhDangLuoi where MaLuoi like 'S04F_HoaDonBan.%'")
        End Try
    End Sub
End Class
