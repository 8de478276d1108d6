Imports S04_BanHang

''' <summary>The sales screen S04F_HoaDonBan: paying, moving tables, the screens it opens, new
''' dishes, the quick report, refresh and closing.</summary>
Public Class HoaDonBanTests3
    Implements IDisposable

    Public Sub New()
        SeedArea("P7KV", 99, "P7QuayThu", "P7T1", "P7T2", "P7T3")
        SeedShop()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Defaults()
    End Sub

    Private Shared Function BillOn(ByVal id1 As String, ByVal maBan As String, ParamArray dishes() As String) As S04F_HoaDonBan
        ' Seeds bill id1 on maBan in area P7KV with the given dishes, then opens a new screen and
        ' selects that table so the bill is loaded.
        SeedBill(id1, "P7KV", maBan, dishes)
        Dim f = Open(New S04F_HoaDonBan())
        ClickTable(f, "P7KV", maBan)
        Return f
    End Function

    Private Shared Function Count(ByVal table As String, ByVal id1 As String) As Integer
        ' The table name is put into the SQL text, while id1 is passed as parameter @p0.
        Return CInt(Scalar("select count(*) from " & table & " where ID1 = @p0", id1))
    End Function

    <Fact>
    Public Sub PayingMovesTheBillToTheSavedTables()
        Ui.Run(Sub()
                   Dim f = BillOn("P7_J23", "P7T1", "CF01", "MA01")
                   AddDish(f, "MA01", -1)
                   Key(f, Keys.F4)
                   ' F4 refuses to pay before the payment slip has been printed, so F9 must come
                   ' first.
                   Assert.Equal("Bạn chưa in phiếu thanh toán!" & vbCrLf, String.Join(" | ", Messages))
                   Messages.Clear()
                   Key(f, Keys.F9)
                   Key(f, Keys.F4)
                   Assert.Equal("Lưu thành công!", String.Join(" | ", Messages))
                   ' After paying, the bill and its return slip must be gone from all four working
                   ' tables.
                   For Each t In {"S04T_HOADONBAN_INFO_tmp", "S04T_HOADONBAN_ITEM_tmp", "S04T_PhieuTraHangKH_INFO_tmp", "S04T_PhieuTraHangKH_ITEM_tmp"}
                       Assert.Equal(0, Count(t, "P7_J23"))
                   Next
                   Dim h = Db.Table("select TrangThai, TongTien, TamUng, LoaiThanhToan, MaKH, KhoaSo, GioLuuPhieu is not null from S04T_HOADONBAN_INFO where ID1 = 'P7_J23'").Rows(0)
                   ' With one MA01 returned, the 20000 bill falls to 10000. It is saved in state 2
                   ' with TamUng 10000, payment type TM, customer KhachLe, KhoaSo False and a save
                   ' time.
                   Assert.Equal("2 10000 10000 TM KhachLe False 1", String.Join(" ", h.ItemArray))
                   Assert.Equal("CF01 1 10000 2 10000 0", String.Join("|", SavedItems("P7_J23", "S04T_HOADONBAN_ITEM").Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray))))
                   ' The returned MA01 moves to the saved return tables as one header row and one
                   ' item row.
                   Assert.Equal(1, Count("S04T_PhieuTraHangKH_ITEM", "P7_J23"))
                   Assert.Equal(1, Count("S04T_PhieuTraHangKH_INFO", "P7_J23"))
                   ' Paying clears the selected area and table, and the table loses the printed
                   ' RoyalBlue colour.
                   Assert.Equal({"", ""}, {f.txtMaKV.aaText, f.txtMaBan.aaText})
                   Assert.NotEqual(Drawing.Color.RoyalBlue, TableColour(f, "P7KV", "P7T1"))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub APrintedBillLocksDiscountsMovesAndSplits()
        SeedBill("P7_LK", "P7KV", "P7T1", "CF01")
        ' Both the items and the header are seeded at state 2, as if the bill had already been
        ' printed.
        Exec("update S04T_HOADONBAN_ITEM_tmp set TrangThai = 2 where ID1 = 'P7_LK'")
        Exec("update S04T_HOADONBAN_INFO_tmp set TrangThai = 2 where ID1 = 'P7_LK'")
        ' ChoPhep false for LnkSuaCKSauKhiInHD denies any discount after printing, so the discount
        ' and service-charge boxes are disabled when the table loads.
        Exec("insert into sys_PhanQuyen (UserName, FormName, ControlName, ChoPhep) values ('admin', 'S04F_HoaDonBan', 'LnkSuaCKSauKhiInHD', false)")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   ClickTable(f, "P7KV", "P7T1")
                   Assert.Equal({False, False, False, False}, {f.txtCK.Enabled, f.txtTienCK.Enabled, f.txtPhiPhucVu.Enabled, f.txtTienPhiPhucVu.Enabled})
                   Assert.Equal(Drawing.Color.RoyalBlue, TableColour(f, "P7KV", "P7T1"))
                   Key(f, Keys.F7)
                   TypeIn(f.txtMaTheVip1, "P7VIP")
                   Raise(f.txtMaTheVip1, "OnValidated", EventArgs.Empty)
                   Raise(f.lnkChuyenGopBan, "OnClick", EventArgs.Empty)
                   Click(f.lnkTachGopBan)
                   Dim denied = "User đăng nhập không đủ quyền " & vbNewLine & "  để chiết khấu sau khi bàn đã in hóa đơn."
                   ' Four attempts in order are expected to give four refusals: the F7 promotion
                   ' and the VIP card both get the permission message, then moving or merging and
                   ' splitting each get their own. CK and TienCK stay 0.
                   Assert.Equal({denied, denied, "Bàn đã in thanh toán, không được phép chuyển gộp bàn.", "Bàn đã in thanh toán, không được phép tách món/tách bàn."}, Messages.ToArray())
                   Assert.Equal("0 0", String.Join(" ", Db.Table("select CK, TienCK from S04T_HOADONBAN_INFO_tmp where ID1 = 'P7_LK'").Rows(0).ItemArray))
                   f.Close()
               End Sub)
    End Sub

    Private Shared Sub MoveTo(ByVal f As S04F_HoaDonBan, ByVal merge As Boolean, ByVal maBan As String)
        Raise(f.lnkChuyenGopBan, "OnClick", EventArgs.Empty)
        ' Setting Checked does not raise Click, so rabGopBan's OnClick is raised as well, to put
        ' the screen into merge mode before the target table is picked.
        If merge Then f.rabGopBan.Checked = True : Raise(f.rabGopBan, "OnClick", EventArgs.Empty)
        Pick(f.cboKhuVucChuyen, "P7KV")
        Pick(f.cboBanChuyen, maBan)
        Click(f.lnkThucHienChuyenBan)
    End Sub

    <Fact>
    Public Sub MoveOrMergeAWholeTable()
        SeedBill("P7_J24G", "P7KV", "P7T2", "NC01")
        Ui.Run(Sub()
                   Dim f = BillOn("P7_J24", "P7T1", "CF01")
                   ' The first call moves the whole bill from P7T1 to the empty P7T3 and logs
                   ' ChuyenBan. The second call merges it from P7T3 into bill P7_J24G on P7T2.
                   MoveTo(f, False, "P7T3")
                   NoMessages()
                   Assert.Equal("P7T3", Scalar("select MaBan from S04T_HOADONBAN_INFO_tmp where ID1 = 'P7_J24'"))
                   Assert.Equal("P7_J24 P7T1 P7T3 ChuyenBan", String.Join(" ", Db.Table("select ID1, MaBanCu, MaBanMoi, Loai from S04T_LogChuyenGopBan where KhuVucCu = 'P7KV'").Rows(0).ItemArray))
                   MoveTo(f, True, "P7T2")
                   NoMessages()
                   ' After the merge, P7_J24's working header is gone, its CF01 sits in P7_J24G
                   ' next to NC01, and the newest log row reads GopBan P7T3>P7T2.
                   Assert.Equal(0, Count("S04T_HOADONBAN_INFO_tmp", "P7_J24"))
                   Assert.Equal("CF01 NC01", String.Join(" ", SavedItems("P7_J24G").Rows.Cast(Of DataRow).Select(Function(r) r("MaHang"))))
                   Assert.Equal("GopBan P7T3>P7T2", Scalar("select concat(Loai, ' ', MaBanCu, '>', MaBanMoi) from S04T_LogChuyenGopBan where KhuVucCu = 'P7KV' order by ID desc limit 1"))
                   f.Close()
               End Sub)
    End Sub
    ''' <summary>Answers the next modal screen of type T: a dish is added to bill id1 behind the
    ''' screen's back (as that screen would), the screen raises its reload event with args and closes.</summary>
    Private Shared Sub OtherScreen(Of T As Form)(ByVal id1 As String, ByVal eventName As String, ParamArray args() As Object)
        ' The handler checks the dialog type, then adds NC01 to id1's working items. It calls the
        ' delegate stored in the form's eventName & "Event" field, which in VB holds an event's
        ' handlers, with args, and then closes the dialog.
        DialogHandler = Sub(d)
                            Assert.IsType(Of T)(d)
                            Exec("insert into S04T_HOADONBAN_ITEM_tmp (ID1, MaHang, TenHang, SoLuong, GiaBan, TienHang, ThanhTien, MaKho) values (@p0, 'NC01', 'NC01', 1, 10000, 10000, 10000, 'KBH')", id1)
                            CType(Field(d, eventName & "Event"), [Delegate]).DynamicInvoke(args)
                            d.Close()
                        End Sub
    End Sub

    Private Shared Function Codes(ByVal f As S04F_HoaDonBan) As String
        ' The codes of the screen's items, sorted and joined with spaces, so the result does not
        ' depend on the order of the grid rows.
        Return String.Join(" ", Items(f).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("MaHang"))).OrderBy(Function(x) x))
    End Function

    <Fact>
    Public Sub TheSplitTableScreenOpensAndTheBillReloadsAfter()
        Ui.Run(Sub()
                   Dim f = BillOn("P7_J25", "P7T1", "CF01")
                   OtherScreen(Of S04F_TachBan)("P7_J25", "aaReloadChungTu", "P7_J25", "", "P7KV", "Khu P7", "P7T1")
                   Click(f.lnkTachGopBan)
                   NoMessages()
                   ' NC01 was only added by the handler, so seeing it here shows that the screen
                   ' reloaded the bill when the event was raised.
                   Assert.Equal("CF01 NC01", Codes(f))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheSplitBillScreenOpensAndTheBillReloadsAfter()
        Ui.Run(Sub()
                   Dim f = BillOn("P7_J26", "P7T1", "CF01")
                   OtherScreen(Of S04F_TachBill02)("P7_J26", "aaReloadChungTu", "P7_J26", "P7KV", "P7T1", True)
                   Click(f.LnkTachBill)
                   NoMessages()
                   Assert.Equal("CF01 NC01", Codes(f))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ANewDishIsCreatedWithItsPricesAndSold()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   Click(f.lnkTaoMonNhanh)
                   Assert.True(f.pnlTaoMon.Visible)
                   ' The screen may suggest a code; P7NEW is used only when the box is empty.
                   If f.txtMaHang.aaText = "" Then f.txtMaHang.aaText = "P7NEW"
                   Dim code = CStr(f.txtMaHang.aaText)
                   f.txtTenHang_V.aaText = "Món nhanh P7"
                   f.txtDVT.aaText = "Dĩa"
                   Pick(f.cboNhomHang, "MA")
                   ' Rows.Fixed is the index of the first data row, so the BG01 price of 35000
                   ' goes into the first price row below the headers.
                   Assert.True(EditCell(f.gPrice, f.gPrice.Rows.Fixed, "BG01", "35000"))
                   Click(f.lnkTaoMon)
                   Assert.Equal("Đã thêm hàng hóa thành công.", String.Join(" | ", Messages))
                   Assert.False(f.pnlTaoMon.Visible)
                   Assert.Equal(35000.0, CDbl(Scalar("select BG01 from S00T_BangGia where MaHang = @p0", code)))
                   Messages.Clear()
                   ClickTable(f, "P7KV", "P7T1")
                   AddDish(f, code, 2)
                   NoMessages()
                   ' The new dish sells at its BG01 price: 2 × 35000 = 70000.
                   Assert.Equal(code & " 2 35000 0 70000 0", String.Join(" ", SavedItems(f.txtID1.aaText).Rows(0).ItemArray))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>The value of column col in the first row of table tbl in the last job of a printed text.</summary>
    Private Shared Function PrintedValue(ByVal text As String, ByVal tbl As String, ByVal col As String) As String
        ' Only the text after the last "=== " is read, which is the most recent job. Lines are
        ' split on LF with trailing CR removed.
        Dim lines = text.Substring(text.LastIndexOf("=== ")).Split(CChar(vbLf)).Select(Function(l) l.TrimEnd(CChar(vbCr))).ToList()
        Dim i = lines.IndexOf("[" & tbl & "]")
        ' The line after "[tbl]" holds column names joined by " | ", and the line after that the
        ' first row's values. For "[Info]", "A | TongTien", "1 | 20000", the TongTien value is
        ' "20000".
        Dim cols = lines(i + 1).Split({" | "}, StringSplitOptions.None).ToList()
        Return lines(i + 2).Split({" | "}, StringSplitOptions.None)(cols.IndexOf(col))
    End Function

    <Fact>
    Public Sub TheQuickSalesReportAddsUpTheDaysBills()
        ClearPrinted()
        Ui.Run(Sub()
                   Dim f = BillOn("P7_J28", "P7T1", "CF01", "MA01")
                   Assert.True(f.btnF8.Visible)
                   Answers.Enqueue(DialogResult.Yes)
                   Key(f, Keys.F8)
                   ' With no bill saved today yet, there is nothing to report.
                   Dim first = Printed("MacDinh - rptGetReport_Fast")
                   ' Other bills may already have been saved today, so the total before this bill
                   ' is read, or taken as 0 when nothing was printed.
                   Dim before = If(first = "", 0, CDbl(PrintedValue(first, "Info", "TongTien")))
                   If first = "" Then Assert.Equal("Không có dữ liệu xuất báo cáo.", Messages.Last())
                   Key(f, Keys.F9)
                   Key(f, Keys.F4)
                   Messages.Clear()
                   Answers.Enqueue(DialogResult.Yes)
                   Key(f, Keys.F8)
                   Assert.Equal("Bạn có muốn xuất báo cáo nhanh không?", String.Join(" | ", Messages))
                   Dim rep = Printed("MacDinh - rptGetReport_Fast")
                   ' Printing and paying the 20000 bill must raise the report's TongTien by
                   ' exactly 20000.
                   Assert.Equal(before + 20000, CDbl(PrintedValue(rep, "Info", "TongTien")))
                   Assert.Contains("[Item]", rep)
                   Assert.Contains("Quán S04", rep)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub EndOfShiftOpensItsScreen()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   Dim shown As Form = Nothing
                   ' The screen opened by the end-of-shift button is captured and closed at once,
                   ' so its type can be checked.
                   DialogHandler = Sub(d)
                                       shown = d
                                       d.Close()
                                   End Sub
                   f.btnKetCa.PerformClick()
                   NoMessages()
                   Assert.IsType(Of S04F_KetChuyenCaLamViec)(shown)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub RefreshReloadsTheBillAndTheFloor()
        Ui.Run(Sub()
                   Dim f = BillOn("P7_J30", "P7T1", "CF01")
                   Exec("insert into S04T_HOADONBAN_ITEM_tmp (ID1, MaHang, TenHang, SoLuong, GiaBan, TienHang, ThanhTien, MaKho) values ('P7_J30', 'NC01', 'NC01', 1, 10000, 10000, 10000, 'KBH')")
                   ' P7_J30B is seeded after the screen has loaded, so its table shows as
                   ' Goldenrod only once F5 reloads the floor plan. NC01 likewise shows only after
                   ' F5 reloads the bill.
                   SeedBill("P7_J30B", "P7KV", "P7T2", "CF02")
                   Assert.NotEqual(Drawing.Color.Goldenrod, TableColour(f, "P7KV", "P7T2"))
                   Key(f, Keys.F5)
                   NoMessages()
                   Assert.Equal("CF01 NC01", Codes(f))
                   Assert.Equal(Drawing.Color.Goldenrod, TableColour(f, "P7KV", "P7T2"))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingSavesTheBillAndTheGridLayouts()
        ' The stored GhiChu width is kept so the Finally block can put it back for other tests;
        ' when no row exists, nothing is restored.
        Dim width = Scalar("select DoRong from sys_DinhDangLuoi where MaLuoi = 'S04F_HoaDonBan.gItem' and TenCot = 'GhiChu'")
        Try
            Ui.Run(Sub()
                       Dim f = BillOn("P7_J31", "P7T1", "CF01")
                       Assert.True(EditCell(f.gItem, RowOf(f.gItem, "MaHang", "CF01"), "SoLuong", "4"))
                       f.gItem.Cols("GhiChu").Width = 123
                       ' Closing must save the edited quantity, 4 × 10000 = 40000 in TongTien, and
                       ' the new column width of 123.
                       f.Close()
                       NoMessages()
                   End Sub)
            Assert.Equal("CF01 4 10000 0 40000 0", String.Join(" ", SavedItems("P7_J31").Rows(0).ItemArray))
            Assert.Equal(40000.0, CDbl(Scalar("select TongTien from S04T_HOADONBAN_INFO_tmp where ID1 = 'P7_J31'")))
            Assert.Equal(123, CInt(Scalar("select DoRong from sys_DinhDangLuoi where MaLuoi = 'S04F_HoaDonBan.gItem' and TenCot = 'GhiChu'")))
        Finally
            If width IsNot Nothing Then Exec("update sys_DinhDangLuoi set DoRong = @p0 where MaLuoi = 'S04F_HoaDonBan.gItem' and TenCot = 'GhiChu'", width)
        End Try
    End Sub
End Class
