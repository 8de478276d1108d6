Imports S04_BanHang

''' <summary>The printed slips, each through the screen's own code.</summary>
Public Class SlipsTests
    Public Sub New()
        SeedArea("P6KV", 96, "P6MayIn", "P6B1", "P6B2", "P6B3", "P6B4")
    End Sub

    ''' <summary>Drags a panel by (20, 20), grabbing it at (10, 5); the pointer of the test display is
    ''' not the one dragging, so its own moves are not let in before the button is up.</summary>
    Private Shared Sub Drag(ByVal p As Panel)
        Raise(p, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 5, 0), False)
        Raise(p, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 1, 30, 25, 0), False)
        Raise(p, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 30, 25, 0))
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
        SeedBill("P6_S3", "P6KV", "P6B1", "CF01")
        Exec("update S04T_HOADONBAN_ITEM_tmp set STCK = 1, TienCK = 2000, CK = 20, ThanhTien = 8000 where ID1 = 'P6_S3'")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   TypeIn(f.txtChonBan, "P6B1")
                   Dim g = f.gItem, r = g.Rows.Fixed
                   EditCell(g, r, "SoLuong", "3")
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
                   Raise(f.txtField4, "OnGotFocus", EventArgs.Empty)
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
        SeedBill("P6_S6", "P6KV", "P6B1", "CF01")
        Exec("update S04T_HOADONBAN_INFO_tmp set TinhGio = 1, NgayVao1 = date(now() - interval 1 hour), GioVao1 = hour(now() - interval 1 hour), PhutVao1 = minute(now() - interval 1 hour) where ID1 = @p0", "P6_S6")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   TypeIn(f.txtChonBan, "P6B1")
                   f.txtField2.aaText = "30"
                   Click(f.LnkTinhGio)
                   f.Close()
               End Sub)
        Dim gio = CDbl(Scalar("select SoLuong from S04T_HOADONBAN_ITEM_tmp where ID1 = 'P6_S6' and MaHang = 'TienGio'"))
        Assert.InRange(gio, 1.49, 1.55)
    End Sub

    ''' <summary>S8: a promotion that takes a fixed amount off the bill keeps that amount.</summary>
    <Fact>
    Public Sub AmountPromotion_KeepsItsAmountOnTheBill()
        SeedBill("P6_S8", "P6KV", "P6B1", "CF01")
        Exec("delete from S07T_KM_HoaDon where ID1 = 'P6KM'")
        Exec("delete from S07T_ChuongTrinhKM where ID1 = 'P6KM'")
        Exec("insert into S07T_ChuongTrinhKM (ID1, ID2, TenKM, LoaiKMai) values ('P6KM', 'P6KM', 'Giảm 3000', 'KMHoaDon')")
        Exec("insert into S07T_KM_HoaDon (ID1, TuTien, STCK, TienCK) values ('P6KM', 0, 1, 3000)")
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan03())
                       TypeIn(f.txtChonBan, "P6B1")
                       AnswerSearch("P6KM")
                       Click(f.btnKMai)
                       Assert.Equal(3000.0, CDbl(f.txtTienCK.aaText))
                       f.Close()
                   End Sub)
        Finally
            Exec("delete from S07T_KM_HoaDon where ID1 = 'P6KM'")
            Exec("delete from S07T_ChuongTrinhKM where ID1 = 'P6KM'")
        End Try
        Assert.Equal(3000.0, CDbl(Scalar("select TienCK from S04T_HOADONBAN_INFO_tmp where ID1 = 'P6_S8'")))
    End Sub

    ''' <summary>S10: a dish added by code (Enter in the dish box) and quantity gets its name.</summary>
    <Fact>
    Public Sub DishAddedByCodeAndQuantity_GetsItsName()
        SeedBill("P6_S10", "P6KV", "P6B1", "CF01")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   TypeIn(f.txtChonBan, "P6B1")
                   AddDish(f, "NC01", 2)
                   f.Close()
               End Sub)
        Assert.Equal("Nước cam", Scalar("select TenHang from S04T_HOADONBAN_ITEM_tmp where ID1 = 'P6_S10' and MaHang = 'NC01'"))
    End Sub

    ''' <summary>S13: splitting a table with a percent discount gives each bill that percent of its
    ''' own goods.</summary>
    <Fact>
    Public Sub SplittingATable_RecomputesAPercentDiscount()
        SeedBill("P6_S13", "P6KV", "P6B1", "CF01", "CF02")
        Exec("update S04T_HOADONBAN_INFO_tmp set TienHang = 20000, CK = 10, TienCK = 2000, TongTien = 18000, TamUng = 18000 where ID1 = 'P6_S13'")
        Ui.Run(Sub()
                   Dim o = MdBanHang.obj
                   Dim f = Open(New S04F_TachBan(New DataTable, o, New sg_Sercurity.sg_Sercurity(o, "admin", "v"), "P6KV", "P6B1", "P6_S13", "admin", "v"))
                   Pick(f.cboMaKV02, "P6KV")
                   Pick(f.cboMaBan02, "P6B2")
                   f.gLeft.Row = 1
                   f.btnLeft.PerformClick()
                   f.btnF4.PerformClick()
               End Sub)
        For Each r As DataRow In Table("select TienHang, TienCK from S04T_HOADONBAN_INFO_tmp where MaKV = 'P6KV'").Rows
            Assert.Equal(10000.0, CDbl(r("TienHang")))
            Assert.Equal(1000.0, CDbl(r("TienCK")))
        Next
    End Sub

    ''' <summary>S04F_TachBill, which no screen opens, opens on a table's open bill and shows; S18:
    ''' moving a line back from a numbered bill takes it from the bill selected.</summary>
    <Fact>
    Public Sub MovingBackFromANumberedBill_TakesTheSelectedBillsLine()
        SeedBill("P6_S18", "P6KV", "P6B1", "CF01:4:2")
        Ui.Run(Sub()
                   Dim info As New DataTable, item As New DataTable, rInfo As New DataTable, rItem As New DataTable
                   MdBanHang.GetData_SaleInvoice_Temp("P6B1", "P6KV", "v", info, item, rInfo, rItem)
                   Dim f = Open(New S04F_TachBill(MdBanHang.obj, info, item, rInfo, rItem))
                   Assert.True(f.Visible)
                   NoMessages()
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
