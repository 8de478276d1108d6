Imports S04_BanHang
Imports S04BanHang.Tests.P6

''' <summary>The slips mended in issue 7, each through the screen's own code.</summary>
Public Class SlipsTests
    Public Sub New()
        SeedP6Area()
    End Sub

    Private Shared Sub Mouse(ByVal c As Control, ByVal name As String, ByVal x As Integer, ByVal y As Integer)
        CallPrivate(c, name, New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    ''' <summary>Drags a panel by (20, 20), grabbing it at (10, 5).</summary>
    Private Shared Sub Drag(ByVal p As Panel)
        Mouse(p, "OnMouseDown", 10, 5)
        Mouse(p, "OnMouseMove", 30, 25)
        Mouse(p, "OnMouseUp", 30, 25)
    End Sub

    ''' <summary>S2: a drag leaves the panel's saved place alone; S1: where the panel was at
    ''' closing is where it opens in the next session (Position.xml).</summary>
    <Fact>
    Public Sub PanelPositions_SurviveADrag_AndTheNextSession()
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "Position.xml"))
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   f.btnMoRong.PerformClick()
                   Dim saved = f.pnlMoRong.Location
                   Drag(f.pnlMoRong)
                   Assert.Equal(saved + New Drawing.Size(20, 20), f.pnlMoRong.Location)
                   f.btnMoRong.PerformClick()
                   f.btnMoRong.PerformClick()
                   Assert.Equal(saved, f.pnlMoRong.Location)
                   Drag(f.pnlMoRong)
                   f.Close()
                   f = Open(New S04F_HoaDonBan())
                   f.btnMoRong.PerformClick()
                   Assert.Equal(saved + New Drawing.Size(20, 20), f.pnlMoRong.Location)
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>S3: with a fixed discount amount (STCK), a new quantity keeps the amount off the
    ''' line total.</summary>
    <Fact>
    Public Sub GridEdit_OfQuantity_KeepsAFixedDiscountAmountOffTheLine()
        SeedP6Bill("P6_S3", "P6B1", "")
        Exec("update S04T_HOADONBAN_ITEM_tmp set STCK = 1, TienCK = 2000, CK = 20, ThanhTien = 8000 where ID1 = 'P6_S3'")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   PickTable(f, "P6B1")
                   Dim g = f.gItem, r = g.Rows.Fixed
                   g.StartEditing(r, g.Cols("SoLuong").Index)
                   g.Editor.Text = "3"
                   CallPrivate(g, "FinishEdit", True, False)
                   Assert.Equal(28000.0, CDbl(g(r, "ThanhTien")))
                   Assert.Equal(2000.0, CDbl(g(r, "TienCK")))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>S4: focusing the cash-given box leaves what was typed there.</summary>
    <Fact>
    Public Sub CashGiven_KeepsItsValueOnFocus()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   f.txtField4.aaText = "200000"
                   CallPrivate(f, "txtField4_GotFocus", f.txtField4, EventArgs.Empty)
                   Assert.Equal("200000", f.txtField4.aaText)
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>S5: the configuration file next to the exe is read (isBCNhanh = 1 shows F8).</summary>
    <Fact>
    Public Sub ConfigurationFile_IsRead_AndShowsTheQuickReport()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   Assert.True(f.btnF8.Visible)
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>S6: the extra minutes (txtField2) lengthen the hourly charge: in an hour ago, 30
    ''' more minutes bill 1.5 hours.</summary>
    <Fact>
    Public Sub HourlyCharge_CountsTheExtraMinutes()
        SeedP6Bill("P6_S6", "P6B1", "TinhGio = 1, NgayVao1 = date(now() - interval 1 hour), GioVao1 = hour(now() - interval 1 hour), PhutVao1 = minute(now() - interval 1 hour)")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   PickTable(f, "P6B1")
                   f.txtField2.aaText = "30"
                   CallPrivate(f, "LnkTinhGio_Click", f.LnkTinhGio, EventArgs.Empty)
                   f.Close()
               End Sub)
        Dim gio = CDbl(Scalar("select SoLuong from S04T_HOADONBAN_ITEM_tmp where ID1 = 'P6_S6' and MaHang = 'TienGio'"))
        Assert.InRange(gio, 1.49, 1.55)
    End Sub

    ''' <summary>S7: moving a table that is billed by the hour bills the hours so far at their price.</summary>
    <Fact>
    Public Sub MovingAnHourlyTable_BillsTheHoursSoFar()
        SeedP6Bill("P6_S7", "P6B1", "TinhGio = 1, NgayVao1 = date(now() - interval 2 hour), GioVao1 = hour(now() - interval 2 hour), PhutVao1 = minute(now() - interval 2 hour)")
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan03())
                       MdBanHang.isTinhTienGio = 1
                       ClickTable(f, "P6B1")
                       CallPrivate(f, "lnkChuyenGopBan_Click", f.lnkChuyenGopBan, EventArgs.Empty)
                       f.radChuyenBan.Checked = True
                       f.cboKhuVucChuyen.aaValueCode = "P6KV"
                       CallPrivate(f, "cboKhuVucChuyen_aaItemSelected", f.cboKhuVucChuyen, EventArgs.Empty)
                       f.cboBanChuyen.aaValueCode = "P6B2"
                       CallPrivate(f, "lnkThucHienChuyenBan_LinkClicked", f.lnkThucHienChuyenBan, Nothing)
                       Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                       f.Close()
                   End Sub)
        Finally
            MdBanHang.isTinhTienGio = 0
        End Try
        Dim r = Table("select i.TienHang, i.ThanhTien from S04T_HOADONBAN_ITEM_tmp i join S04T_HOADONBAN_INFO_tmp h on h.ID1 = i.ID1 where h.MaBan = 'P6B2' and i.MaHang = 'TienGio2'").Rows(0)
        Assert.True(CDbl(r("TienHang")) > 0)
        Assert.Equal(CDbl(r("TienHang")), CDbl(r("ThanhTien")))
    End Sub

    ''' <summary>S14, S15: moving an hourly table to another area bills the hours so far at the old
    ''' area's rate, and re-pricing for the new area leaves the hour lines alone.</summary>
    <Fact>
    Public Sub MovingAnHourlyTableToAnotherArea_KeepsTheOldAreasHourRate()
        SeedP6Bill("P6_S14", "P6B1", "TinhGio = 1, NgayVao1 = date(now() - interval 2 hour), GioVao1 = hour(now() - interval 2 hour), PhutVao1 = minute(now() - interval 2 hour)")
        Exec("insert into S00T_GiaGio (MaKV, MaHang, TenGio, DonGia) values ('P6KV', 'TienGio', 'Giờ P6', 50000), ('P6KW', 'TienGio', 'Giờ P6 lầu', 90000)")
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan03())
                       MdBanHang.isTinhTienGio = 1
                       ClickTable(f, "P6B1")
                       f.txtField2.aaText = "0"
                       CallPrivate(f, "LnkTinhGio_Click", f.LnkTinhGio, EventArgs.Empty)
                       CallPrivate(f, "lnkChuyenGopBan_Click", f.lnkChuyenGopBan, EventArgs.Empty)
                       f.radChuyenBan.Checked = True
                       f.cboKhuVucChuyen.aaValueCode = "P6KW"
                       CallPrivate(f, "cboKhuVucChuyen_aaItemSelected", f.cboKhuVucChuyen, EventArgs.Empty)
                       f.cboBanChuyen.aaValueCode = "P6C1"
                       Answers.Enqueue(DialogResult.Yes)
                       CallPrivate(f, "lnkThucHienChuyenBan_LinkClicked", f.lnkThucHienChuyenBan, Nothing)
                       f.Close()
                   End Sub)
        Finally
            MdBanHang.isTinhTienGio = 0
            Exec("delete from S00T_GiaGio where MaKV in ('P6KV', 'P6KW')")
        End Try
        Dim rows = Table("select i.MaHang, i.GiaBan, i.ThanhTien from S04T_HOADONBAN_ITEM_tmp i join S04T_HOADONBAN_INFO_tmp h on h.ID1 = i.ID1 where h.MaBan = 'P6C1' and i.MaHang like 'TienGio%'")
        Assert.Equal(2, rows.Rows.Count)
        For Each r As DataRow In rows.Rows
            Assert.Equal(50000.0, CDbl(r("GiaBan")))
        Next
    End Sub

    ''' <summary>S8: a promotion that takes a fixed amount off the bill keeps that amount.</summary>
    <Fact>
    Public Sub AmountPromotion_KeepsItsAmountOnTheBill()
        SeedP6Bill("P6_S8", "P6B1", "")
        Exec("delete from S07T_KM_HoaDon where ID1 = 'P6KM'")
        Exec("delete from S07T_ChuongTrinhKM where ID1 = 'P6KM'")
        Exec("insert into S07T_ChuongTrinhKM (ID1, ID2, TenKM, LoaiKMai) values ('P6KM', 'P6KM', 'Giảm 3000', 'KMHoaDon')")
        Exec("insert into S07T_KM_HoaDon (ID1, TuTien, STCK, TienCK) values ('P6KM', 0, 1, 3000)")
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan03())
                       PickTable(f, "P6B1")
                       Dim km As New DataTable
                       km.Columns.Add("ID1") : km.Columns.Add("LoaiKMai")
                       CallPrivate(f, "sfCTKM_aaItemSelected", km.Rows.Add("P6KM", "KMHoaDon"), False)
                       Assert.Equal(3000.0, CDbl(f.txtTienCK.aaText))
                       f.Close()
                   End Sub)
        Finally
            Exec("delete from S07T_KM_HoaDon where ID1 = 'P6KM'")
            Exec("delete from S07T_ChuongTrinhKM where ID1 = 'P6KM'")
        End Try
        Assert.Equal(3000.0, CDbl(Scalar("select TienCK from S04T_HOADONBAN_INFO_tmp where ID1 = 'P6_S8'")))
    End Sub

    ''' <summary>S19: a kitchen ticket for a dish added to a printed bill leaves the table painted as
    ''' printed (RoyalBlue), as the bill is.</summary>
    <Fact>
    Public Sub KitchenTicketOnAPrintedBill_KeepsThePrintedColour()
        SeedP6Bill("P6_S19", "P6B1", "TrangThai = 2")
        Exec("update S04T_HOADONBAN_ITEM_tmp set TrangThai = 2 where ID1 = 'P6_S19'")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, "P6B1")
                   f.txtDishID.aaText = "NC01"
                   CallPrivate(f.txtDishID, "tb_KeyDown", Nothing, New KeyEventArgs(Keys.Enter))
                   CallPrivate(f, "txtQty_aaKeyDown", f.txtQty, EnterKey)
                   f.btnInCheBien.PerformClick()
                   Assert.Equal("2", f.txtTrangThai.aaText)
                   Assert.Equal(Drawing.Color.RoyalBlue, TableColour(f, "P6B1"))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>S10: a dish added by code (Enter in the dish box) and quantity gets its name.</summary>
    <Fact>
    Public Sub DishAddedByCodeAndQuantity_GetsItsName()
        SeedP6Bill("P6_S10", "P6B1", "")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   PickTable(f, "P6B1")
                   f.txtDishID.aaText = "NC01"
                   CallPrivate(f.txtDishID, "tb_KeyDown", Nothing, New KeyEventArgs(Keys.Enter))
                   f.txtQty.aaText = "2"
                   CallPrivate(f, "txtQty_aaKeyDown", f.txtQty, EnterKey)
                   f.Close()
               End Sub)
        Assert.Equal("Nước cam", Scalar("select TenHang from S04T_HOADONBAN_ITEM_tmp where ID1 = 'P6_S10' and MaHang = 'NC01'"))
    End Sub

    ''' <summary>S13: splitting a table with a percent discount gives each bill that percent of its
    ''' own goods.</summary>
    <Fact>
    Public Sub SplittingATable_RecomputesAPercentDiscount()
        SeedOpenBill("P6_S13", "P6KV", "P6B1", "CF01", "CF02")
        Exec("update S04T_HOADONBAN_INFO_tmp set TienHang = 20000, CK = 10, TienCK = 2000, TongTien = 18000, TamUng = 18000 where ID1 = 'P6_S13'")
        Ui.Run(Sub()
                   Dim o = MdBanHang.obj
                   Dim f = Open(New S04F_TachBan(New DataTable, o, New sg_Sercurity.sg_Sercurity(o, "admin", "v"), "P6KV", "P6B1", "P6_S13", "admin", "v"))
                   f.cboMaKV02.aaValueCode = "P6KV"
                   CallPrivate(f, "cboMaKV02_aaItemSelected", f.cboMaKV02, EventArgs.Empty)
                   f.cboMaBan02.aaValueCode = "P6B2"
                   CallPrivate(f, "cboMaBan02_aaItemSelected", f.cboMaBan02, EventArgs.Empty)
                   f.gLeft.Row = 1
                   f.btnLeft.PerformClick()
                   f.btnF4.PerformClick()
               End Sub)
        For Each r As DataRow In Table("select TienHang, TienCK from S04T_HOADONBAN_INFO_tmp where MaKV = 'P6KV'").Rows
            Assert.Equal(10000.0, CDbl(r("TienHang")))
            Assert.Equal(1000.0, CDbl(r("TienCK")))
        Next
    End Sub

    ''' <summary>S18: moving a line back from a numbered bill takes it from the bill selected.</summary>
    <Fact>
    Public Sub MovingBackFromANumberedBill_TakesTheSelectedBillsLine()
        SeedP6Bill("P6_S18", "P6B1", "")
        Exec("update S04T_HOADONBAN_ITEM_tmp set SoLuong = 4, TrangThai = 2 where ID1 = 'P6_S18'")
        Ui.Run(Sub()
                   Dim info As New DataTable, item As New DataTable, rInfo As New DataTable, rItem As New DataTable
                   MdBanHang.GetData_SaleInvoice_Temp("P6B1", "P6KV", "v", info, item, rInfo, rItem)
                   Dim f = Open(New S04F_TachBill(MdBanHang.obj, info, item, rInfo, rItem))
                   For Each b In {1, 2}
                       f.numSTTBill.Value = b : f.gLeft.Row = 1 : f.btlLeft.PerformClick()
                   Next
                   For Each btn In {f.btnRight, f.btnAllRight}
                       f.gRight.Row = 2
                       Assert.Equal(2, CInt(f.gRight(2, "Bill")))
                       btn.PerformClick()
                       Assert.Equal(2, f.gRight.Rows.Count)
                       Assert.Equal(1, CInt(f.gRight(1, "Bill")))
                       f.numSTTBill.Value = 2 : f.gLeft.Row = 1 : f.btlLeft.PerformClick()
                   Next
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>S11: the detail and wholesale screens look up their lists in the language they are
    ''' opened with, not the one the module held before.</summary>
    <Fact>
    Public Sub DetailAndWholesaleScreens_ListInTheirOwnLanguage()
        Dim o As New sys_ConData.sys_ConData()
        Dim sec As New sg_Sercurity.sg_Sercurity(o, "admin", "e")
        Dim makers As New List(Of Func(Of Form)) From {
            Function() New S04F_ChiTietHoaDonBan(o, sec, "e", "admin"), Function() New S04F_HoaDonBanSi(o, sec, "e", "admin")}
        Try
            For Each make In makers
                Ui.Run(Sub()
                           MdBanHang.lg = "v"
                           Dim f = Open(make())
                           Dim cbo As sg_Controls.sg_ComboTwoCol = f.Controls.Find("cboLoaiThanhToan", True)(0)
                           Assert.Equal("Cash", cbo.aaDataSource.Select("Code = 'TM'")(0)("Name"))
                           f.Close()
                       End Sub)
            Next
        Finally
            MdBanHang.lg = "v"
        End Try
    End Sub
End Class
