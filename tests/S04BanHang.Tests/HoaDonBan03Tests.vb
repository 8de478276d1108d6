Imports S04_BanHang

''' <summary>The jobs of the sister sales screen S04F_HoaDonBan03, each run through the screen's own
''' handlers on the P8 floor (P8Helpers).</summary>
Public Class HoaDonBan03Tests
    Public Sub New()
        SeedFloor()
    End Sub

    <Fact>
    Public Sub Job01_ChooseTable_NewBillOrTheTablesOpenBill_CashierIsTheLoggedUser()
        SeedBill("P8_J1", 2, "P8M1:2:1")
        Ui.Run(Sub()
                   Dim f = Screen()
                   ChooseTable(f, 1)
                   Assert.Equal("P8B1", f.txtMaBan.aaText)
                   Assert.StartsWith("BL", f.txtID1.aaText)
                   Assert.Equal(0, f.gItem.Rows.Count - 1)
                   ChooseTable(f, 2)
                   Assert.Equal("P8_J1", f.txtID1.aaText)
                   Assert.Equal("P8M1", Column(f.gItem, "MaHang"))
                   Assert.Equal("NV01", f.cboMaNVLap.aaValueCode)
                   Dim p = Cell(f, 2)
                   Assert.Equal(Drawing.Color.Tomato, f.gTable.GetCellStyle(p.Y, p.X).BackColor)
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Job02_QuickPickByCode_F12_LoadsTheTablesBill()
        SeedBill("P8_J2", 3, "P8M2:1:0")
        Ui.Run(Sub()
                   Dim f = Screen()
                   f.txtChonBan.aaText = "x"
                   Fire(f, "KeyDown", New KeyEventArgs(Keys.F12))
                   Assert.Equal("", f.txtChonBan.aaText)
                   f.txtChonBan.aaText = "P8B3"
                   Key(f.txtChonBan, Keys.Enter)
                   Assert.Equal("P8_J2", f.txtID1.aaText)
                   Assert.Equal(KV, f.txtMaKV.aaText)
                   Assert.Equal("P8M2", Column(f.gItem, "MaHang"))
                   Assert.True(f.txtDishID.Focused)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Job03_DishWithNoTableChosen_GoesToTheFirstFreeTable()
        SeedBill("P8_J3", 1, "P8M2:1:0")
        Ui.Run(Sub()
                   Dim f = Screen()
                   AddDish(f, "P8M1", 2)
                   Assert.Equal("P8B2", f.txtMaBan.aaText)
                   f.Close()
               End Sub)
        Assert.Equal("P8M1:2:0", Lines(2))
    End Sub

    <Fact>
    Public Sub Job04_DishByCodeAndQuantity_SamePriceMerges()
        Ui.Run(Sub()
                   Dim f = Screen()
                   ChooseTable(f, 1)
                   AddDish(f, "P8M1", 2)
                   AddDish(f, "P8M2", 1)
                   AddDish(f, "P8M1", 1)
                   Assert.Equal("P8M1 P8M2", Column(f.gItem, "MaHang"))
                   Assert.Equal("", f.txtDishID.aaText)
                   Assert.Equal("1", f.txtQty.aaText)
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   f.Close()
               End Sub)
        Assert.Equal("P8M1:3:0 P8M2:1:0", Lines(1))
        Assert.Equal(45000.0, CDbl(Head(1, "TienHang")))
        ' The line's name (TenHang) waits on slip S10 (txtDishID_aaKeyDown not wired), p6's part.
    End Sub

    <Fact>
    Public Sub Job05_DoubleClickOnTheMenu_AddsOneAtTheCurrentPrice()
        Ui.Run(Sub()
                   Dim f = Screen()
                   ChooseTable(f, 1)
                   Dim r = RowOf(f.gDish, "MaHang", "P8M2")
                   Press(f.gDish, r, 3, "MouseDoubleClick")
                   Press(f.gDish, r, 3, "MouseDoubleClick")
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   Assert.Equal("30000", Column(f.gItem, "ThanhTien"))
                   f.Close()
               End Sub)
        Assert.Equal("P8M2:2:0", Lines(1))
        Assert.Equal("Món P8 hai", Scalar("select TenHang from S04T_HOADONBAN_ITEM_tmp i join S04T_HOADONBAN_INFO_tmp h on h.ID1 = i.ID1 where h.MaBan = 'P8B1' and h.MaKV = @p0", KV))
    End Sub

    <Fact>
    Public Sub Job06_MenuPricesAndGroups()
        Ui.Run(Sub()
                   Dim f = Screen()
                   Press(f.gDish, RowOf(f.gDish, "MaHang", "P8M1"), 3, "Click")
                   Assert.Equal("P8M1 - Món P8 một, Giá bán: 10,000", f.lblGia.Text)
                   Dim nodes = Enumerable.Range(1, f.gDish.Rows.Count - 1).Where(Function(i) f.gDish.Rows(i).IsNode).ToList()
                   Dim expanded = Function() nodes.Select(Function(i) If(f.gDish.Rows(i).Node.Expanded, "+", "-")).Aggregate(Function(a, b) a & b)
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
    Public Sub Job07_NegativeQuantity_ReducesANewLine_ReturnsAKitchenPrintedOne()
        SeedBill("P8_J7", 1, "P8M1:3:0", "P8M2:2:1")
        Ui.Run(Sub()
                   Dim f = Screen()
                   ChooseTable(f, 1)
                   AddDish(f, "P8M1", -1)
                   AddDish(f, "P8M2", -1)
                   Assert.Equal("P8M2", Column(f.gReturn, "MaHang"))
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   f.Close()
               End Sub)
        Assert.Equal("P8M1:2:0 P8M2:1:1", Lines(1))
        Assert.Equal("P8M2:1:1", Lines(1, "S04T_PhieuTraHangKH_ITEM_tmp"))
    End Sub

    <Fact>
    Public Sub Job08_RightDoubleClick_TakesOneBack_AFractionOpensTheQuantityPanel()
        SeedBill("P8_J8", 1, "P8M1:2:0", "P8M2:2:2", "P8M2:1.5:1")
        Ui.Run(Sub()
                   Dim f = Screen()
                   ChooseTable(f, 1)
                   Press(f.gItem, 1, 3, "MouseDoubleClick", MouseButtons.Right)
                   Press(f.gItem, 2, 3, "MouseDoubleClick", MouseButtons.Right)
                   Assert.False(f.pnlSoLuongTra.Visible)
                   Press(f.gItem, 3, 3, "MouseDoubleClick", MouseButtons.Right)
                   Assert.True(f.pnlSoLuongTra.Visible)
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   f.Close()
               End Sub)
        Assert.Equal("P8M1:1:0 P8M2:1:2 P8M2:1.5:1", Lines(1))
        Assert.Equal("P8M2:1:2", Lines(1, "S04T_PhieuTraHangKH_ITEM_tmp"))
    End Sub

    <Fact>
    Public Sub Job09_ReturnAChosenQuantity_FromThePanel()
        SeedBill("P8_J9", 1, "P8M1:1.5:1")
        Ui.Run(Sub()
                   Dim f = Screen()
                   ChooseTable(f, 1)
                   Press(f.gItem, 1, 3, "MouseDoubleClick", MouseButtons.Right)
                   f.txtSoLuongTra.aaText = "0.5"
                   Click(f.btnTraMon)
                   Assert.False(f.pnlSoLuongTra.Visible)
                   Assert.Equal("P8M1", Column(f.gReturn, "MaHang"))
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   f.Close()
               End Sub)
        Assert.Equal("P8M1:1:1", Lines(1))
        Assert.Equal("P8M1:0.5:1", Lines(1, "S04T_PhieuTraHangKH_ITEM_tmp"))
    End Sub

    <Fact>
    Public Sub Job10_EditALine_RecomputesItAndTheTotals()
        SeedBill("P8_J10", 1, "P8M1:1:0")
        Ui.Run(Sub()
                   Dim f = Screen()
                   ChooseTable(f, 1)
                   Assert.False(Edit(f.gItem, 1, "GiaBan", "1"))
                   Assert.True(Edit(f.gItem, 1, "SoLuong", "4"))
                   Assert.True(Edit(f.gItem, 1, "CK", "10"))
                   Assert.Equal("36000", Column(f.gItem, "ThanhTien"))
                   Assert.Equal(36000.0, CDbl(f.txtTongTien.aaText))
                   ChooseTable(f, 2)
                   f.Close()
               End Sub)
        Assert.Equal("P8M1:4:0", Lines(1))
        Assert.Equal(36000.0, CDbl(Head(1, "TongTien")))
    End Sub
End Class
