Imports S04_BanHang

''' <summary>The rules and refusals the jobs of S04F_HoaDonBan03 rest on, related cases together.</summary>
Public Class HoaDonBan03RulesTests
    ''' <summary>
    ''' The same area code is used by HoaDonBan03Tests. Both constructors seed the same area and
    ''' tables, so each test starts from a known floor.
    ''' </summary>
    Private Const KV As String = "P8KV"

    Public Sub New()
        ' "P8May" given here reappears as the prefix of the captured payment slip output, "P8May -
        ' rptPhieuThanhToan".
        SeedArea(KV, -100, "P8May", "P8B1", "P8B2", "P8B3", "P8B4")
        SeedShop()
    End Sub

    <Fact>
    Public Sub Returns_LimitedToWhatWasSent_NeedTheRight_AndTheLastLineFreesTheTable()
        ' Line strings read as code:quantity:state, the same form Lines returns. P8M1 has one unit
        ' at state 1 and P8M2 one unit at state 2.
        SeedBill("P8_R1", KV, "P8B1", "P8M1:1:1", "P8M2:1:2")
        ' Denies admin the btnChoTraMon right on this screen. The Finally below deletes the row so
        ' other tests keep the right.
        Exec("insert into sys_PhanQuyen (UserName, FormName, ControlName, ChoPhep) values ('admin', 'S04F_HoaDonBan03', 'btnChoTraMon', FALSE)")
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan03())
                       ClickTable(f, KV, "P8B1")
                       ' Returning 2 from a line whose sent quantity is 1 is refused with the
                       ' single message asserted next.
                       AddDish(f, "P8M1", -2)
                       Assert.Equal("Số lượng trả không được lớn hơn số lượng đã in chế biến.", Messages.Single())
                       ' Row 2 is the P8M2 line. With the right denied, the right double-click
                       ' takes nothing back, so both lines stay as seeded.
                       Press(f.gItem, 2, 3, "MouseDoubleClick", MouseButtons.Right)
                       Assert.Equal("P8M1:1:1 P8M2:1:2", Lines(KV, "P8B1"))
                       ' A return of 1 typed into the dish box is still accepted. Since it equals
                       ' the line's quantity, the P8M1 line is removed and only P8M2:1:2 remains.
                       AddDish(f, "P8M1", -1)
                       f.Close()
                   End Sub)
        Finally
            Exec("delete from sys_PhanQuyen where UserName = 'admin' and FormName = 'S04F_HoaDonBan03'")
        End Try
        Assert.Equal("P8M2:1:2", Lines(KV, "P8B1"))
        ' Second case: a table whose only line is one unsent unit.
        SeedBill("P8_R1b", KV, "P8B2", "P8M1:1:0")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B2")
                   ' Taking back the last unit empties the bill, so the table turns AliceBlue and
                   ' the bill id box is cleared.
                   Press(f.gItem, 1, 3, "MouseDoubleClick", MouseButtons.Right)
                   Assert.Equal(Drawing.Color.AliceBlue, TableColour(f, KV, "P8B2"))
                   Assert.Equal("", f.txtID1.aaText)
                   f.Close()
               End Sub)
        ' The emptied bill's header is removed from the open-bill table; it is not merely left
        ' without lines.
        Assert.Equal(0L, CLng(Scalar("select count(*) from S04T_HOADONBAN_INFO_tmp where ID1 = 'P8_R1b'")))
    End Sub

    <Fact>
    Public Sub Printing_AHourlyTableNeedsItsHours_AReprintKeepsTheNumberAndCountsTheCopies()
        ' With hourly billing on, a bill flagged TinhGio must have its hours computed before F9
        ' will print it.
        Setting("TinhTienGio", "1")
        SeedBill("P8_R2", KV, "P8B1", "P8M1:1:0")
        Exec("update S04T_HOADONBAN_INFO_tmp set TinhGio = TRUE where ID1 = 'P8_R2'")
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan03())
                       ClickTable(f, KV, "P8B1")
                       Key(f, Keys.F9)
                       Assert.Equal("Bạn chưa tính tiền giờ cho bàn(phòng) đang chọn.", Messages.Single())
                       f.Close()
                   End Sub)
        Finally
            ' Reset in Finally so that a failed assertion does not leave hourly billing on for
            ' other tests.
            Setting("TinhTienGio", "0")
        End Try
        Exec("update S04T_HOADONBAN_INFO_tmp set TinhGio = FALSE where ID1 = 'P8_R2'")
        ' The HDBanLe counter is read before printing, to show that two F9 presses use up only one
        ' number.
        Dim so = CInt(Scalar("select SoCuoi from sys_Counter where LoaiCT = 'HDBanLe'"))
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   Key(f, Keys.F9)
                   Key(f, Keys.F9)
                   f.Close()
               End Sub)
        ' Field1 counts the copies: two F9 presses give "2" while the counter rises by one, so the
        ' reprint kept its invoice number.
        Assert.Equal("2", Head(KV, "P8B1", "Field1"))
        Assert.Equal(so + 1, CInt(Scalar("select SoCuoi from sys_Counter where LoaiCT = 'HDBanLe'")))
    End Sub

    <Fact>
    Public Sub Refusals_NoTableNoDish_PrintedTableStays_BadNewDish()
        SeedBill("P8_R3", KV, "P8B1", "P8M1:1:2")
        ' With ChonBanMacDinh at 0, adding a dish before a table is chosen is refused.
        ' DishWithNoTableChosen shows the other behaviour, where the dish goes to a free table.
        ' The Finally sets the value back to 1.
        Exec("update S00T_HeThong set GiaTri = '0' where MaTS = 'ChonBanMacDinh'")
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan03())
                       AddDish(f, "P8M1", 1)
                       Assert.Equal("Bạn chưa chọn bàn, nhấp chuột vào bàn để chọn!", Messages.Single())
                       ClickTable(f, KV, "P8B1")
                       ' P8B1's line is at state 2, so the move/merge link raises a refusal and
                       ' pnlGopBan stays hidden.
                       Click(f.lnkChuyenGopBan)
                       Assert.False(f.pnlGopBan.Visible)
                       Click(f.lnkTaoMonNhanh)
                       ' P8M2 already exists, which gives the "already exists" refusal. The next
                       ' code contains a space and is refused with a message starting "Mã món chỉ
                       ' được gồm".
                       f.txtMaHang.aaText = "P8M2" : f.txtTenHang_V.aaText = "x" : f.txtDVT.aaText = "Ly"
                       Click(f.lnkTaoMon)
                       f.txtMaHang.aaText = "P8 M3"
                       Pick(f.cboNhomHang, "P8N")
                       Click(f.lnkTaoMon)
                       ' The four refusals arrive in this order, one for each attempt.
                       Assert.Equal({"Bạn chưa chọn bàn, nhấp chuột vào bàn để chọn!", "Bàn đã in thanh toán. Bạn không được phép chuyển đổi bàn.",
                                     "Mã món này đã tồn tại. Hãy chọn mã khác."}, Messages.Take(3).ToArray())
                       Assert.StartsWith("Mã món chỉ được gồm", Messages(3))
                       f.Close()
                   End Sub)
        Finally
            Exec("update S00T_HeThong set GiaTri = '1' where MaTS = 'ChonBanMacDinh'")
        End Try
        ' The refused code must not reach S00T_HangHoa.
        Assert.Equal(0L, CLng(Scalar("select count(*) from S00T_HangHoa where MaHang = 'P8 M3'")))
    End Sub

    <Fact>
    Public Sub KitchenTicket_OnAPrintedBill_TheTableStaysPrinted()
        SeedBill("P8_R4", KV, "P8B1", "P8M1:1:2")
        ' Marks the bill as printed (TrangThai 2) before a new dish is added and sent to the
        ' kitchen.
        Exec("update S04T_HOADONBAN_INFO_tmp set TrangThai = 2 where ID1 = 'P8_R4'")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan03())
                   ClickTable(f, KV, "P8B1")
                   AddDish(f, "P8M2", 1)
                   Key(f, Keys.F3)
                   ' RoyalBlue is the colour asserted for a printed table. The table does not turn
                   ' Tomato, the colour the other tests assert after a kitchen ticket.
                   Assert.Equal(Drawing.Color.RoyalBlue, TableColour(f, KV, "P8B1"))
                   f.Close()
               End Sub)
        ' Only the new line is marked sent (state 1). The printed line keeps state 2, and so does
        ' the header.
        Assert.Equal("P8M1:1:2 P8M2:1:1", Lines(KV, "P8B1"))
        Assert.Equal(2, CInt(Head(KV, "P8B1", "TrangThai")))
    End Sub

    ''' <summary>S7, S14, S15: moving an hourly table to another area bills the hours so far at the
    ''' old area's rate, and re-pricing the bill for the new area leaves that line alone.</summary>
    <Fact>
    Public Sub MovingAnHourlyTable_BillsTheHoursSoFarAtTheOldAreasRate()
        ' A second area with one table, P8C1. Its hourly rate is 90,000 against P8KV's 50,000, so
        ' the assertions can tell which rate was charged.
        SeedArea("P8K2", -99, "", "P8C1")
        Exec("delete from S00T_GiaGio where MaKV in (@p0, 'P8K2')", KV)
        Exec("insert into S00T_GiaGio (MaKV, MaHang, TenGio, TuGio, DenGio, DonGia) values (@p0, 'TienGio', 'Giờ P8', 0, 24, 50000), ('P8K2', 'TienGio', 'Giờ P8 hai', 0, 24, 90000)", KV)
        Setting("TinhTienGio", "1")
        SeedBill("P8_R5", KV, "P8B1", "P8M1")
        ' The start time is one hour back, so the bill has run up hours by the time it is moved.
        Dim vao = Now.AddHours(-1)
        Exec("update S04T_HOADONBAN_INFO_tmp set TinhGio = TRUE, NgayVao1 = @p0, GioVao1 = @p1, PhutVao1 = @p2 where ID1 = 'P8_R5'", vao.Date, vao.Hour, vao.Minute)
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan03())
                       ClickTable(f, KV, "P8B1")
                       Click(f.lnkChuyenGopBan)
                       Pick(f.cboKhuVucChuyen, "P8K2")
                       Pick(f.cboBanChuyen, "P8C1")
                       ' The Yes answers the confirmation raised by lnkThucHienChuyenBan.
                       Answers.Enqueue(DialogResult.Yes)
                       Click(f.lnkThucHienChuyenBan)
                       f.Close()
                   End Sub)
            ' The hours before the move are stored as a TienGio2 line. Its unit price must be the
            ' old area's 50,000, its amount positive, and TienHang must equal ThanhTien.
            Dim r = Table("select GiaBan, TienHang, ThanhTien from S04T_HOADONBAN_ITEM_tmp where ID1 = 'P8_R5' and MaHang = 'TienGio2'").Rows(0)
            Assert.Equal(50000.0, CDbl(r("GiaBan")))
            Assert.True(CDbl(r("ThanhTien")) > 0)
            Assert.Equal(CDbl(r("TienHang")), CDbl(r("ThanhTien")))
            ' The bill itself now belongs to the new area.
            Assert.Equal("P8K2", Scalar("select MaKV from S04T_HOADONBAN_INFO_tmp where ID1 = 'P8_R5'"))
        Finally
            Setting("TinhTienGio", "0")
            Exec("delete from S00T_GiaGio where MaKV in (@p0, 'P8K2')", KV)
        End Try
    End Sub

    <Fact>
    Public Sub PrintingSettings_AskBeforePrinting_AndCloseTheBillOnPrint()
        SeedBill("P8_R6", KV, "P8B1", "P8M1:1:0")
        ' Message_InHoaDon and LuuPhieuKhiInHD are switched on for this test only, and both are
        ' reset in Finally.
        Exec("update S00T_HeThong set GiaTri = '1' where MaTS in ('Message_InHoaDon', 'LuuPhieuKhiInHD')")
        ClearPrinted()
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan03())
                       ClickTable(f, KV, "P8B1")
                       ' No answers the question asked before F9 prints; the save still follows
                       ' and ends with "Lưu thành công!".
                       Ui.Answers.Enqueue(DialogResult.No)
                       Key(f, Keys.F9)
                       Assert.StartsWith("BẠN CÓ MUỐN IN HÓA ĐƠN ?", Messages(0))
                       Assert.Equal("Lưu thành công!", Messages.Last())
                       f.Close()
                   End Sub)
        Finally
            Exec("update S00T_HeThong set GiaTri = '0' where MaTS in ('Message_InHoaDon', 'LuuPhieuKhiInHD')")
        End Try
        ' Nothing was printed, yet the bill has left P8B1's open tables and its line sits in the
        ' saved items at state 2.
        Assert.Equal("", Printed("P8May - rptPhieuThanhToan"))
        Assert.Equal("", Lines(KV, "P8B1"))
        Assert.Equal("P8M1:1:2", Lines(KV, "P8B1", "S04T_HOADONBAN_ITEM"))
    End Sub
End Class
