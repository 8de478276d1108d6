Imports S04_BanHang

''' <summary>The sales screen S04F_HoaDonBan: choosing tables, ordering and the amounts of the
''' bill.</summary>
Public Class HoaDonBanTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets area P7KV with tables P7T1 to P7T3 and the shop data. Dispose calls Defaults
    ''' after every test, including those that changed settings with Setting or added rights rows.
    ''' </summary>
    Public Sub New()
        SeedArea("P7KV", 99, "P7QuayThu", "P7T1", "P7T2", "P7T3")
        SeedShop()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Defaults()
    End Sub

    ''' <summary>
    ''' Returns the draft header of a P7KV table, or Nothing when the table has none or more than
    ''' one. Callers index the result directly, so a missing bill fails the test at that point.
    ''' </summary>
    Private Shared Function OpenBill(ByVal maBan As String) As DataRow
        Dim dt = Db.Table("select * from S04T_HOADONBAN_INFO_tmp where MaKV = 'P7KV' and MaBan = @p0", maBan)
        Return If(dt.Rows.Count = 1, dt.Rows(0), Nothing)
    End Function

    ''' <summary>
    ''' With both timing settings on, choosing the empty table P7T1 asks once, and the queued Yes
    ''' makes the new draft start timing. Choosing P7T2, which already has the seeded bill P7_J1,
    ''' must load that bill and its one line without asking.
    ''' </summary>
    <Fact>
    Public Sub ChoosingATableStartsOrLoadsItsBill()
        SeedBill("P7_J1", "P7KV", "P7T2", "CF01")
        Setting("TinhTienGio", "1") : Setting("TinhGioKhiChonBan", "1")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   Answers.Enqueue(DialogResult.Yes)
                   ClickTable(f, "P7KV", "P7T1")
                   Assert.Equal("Bạn có muốn tính giờ cho bàn vừa chọn?", String.Join(" | ", Messages))
                   Dim h = OpenBill("P7T1")
                   Assert.True(CBool(h("TinhGio")))
                   Assert.Equal(f.txtID1.aaText, h("ID1"))
                   Messages.Clear()
                   ClickTable(f, "P7KV", "P7T2")
                   NoMessages()
                   Assert.Equal("P7_J1", f.txtID1.aaText)
                   Assert.Equal("CF01", Items(f).Rows.Cast(Of DataRow).Single()("MaHang"))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Typing a table code works like clicking it. P7T3 has no bill, so its grid is empty, and the
    ''' first dish creates and saves a draft for it. F12 clears the pick box.
    ''' </summary>
    <Fact>
    Public Sub QuickPickATableByItsCode()
        SeedBill("P7_J2", "P7KV", "P7T2", "CF01")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   TypeIn(f.txtChonBan, "P7T2")
                   Assert.Equal("P7_J2", f.txtID1.aaText)
                   Assert.Equal(1, Items(f).Rows.Count)
                   TypeIn(f.txtChonBan, "P7T3")
                   Assert.Equal({"P7KV", "P7T3", 0}, {f.txtMaKV.aaText, f.txtMaBan.aaText, Items(f).Rows.Count})
                   AddDish(f, "NC01", 1)
                   NoMessages()
                   Assert.Equal("NC01", SavedItems(OpenBill("P7T3")("ID1")).Rows(0)("MaHang"))
                   Key(f, Keys.F12)
                   Assert.Equal("", f.txtChonBan.aaText)
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' With default settings, a dish added before any table is chosen goes into a new draft on a
    ''' table the screen picks. The Finally block deletes that draft even when an assertion fails,
    ''' since id1 is captured outside the lambda. With ChonBanMacDinh set to 0, the same action is
    ''' refused with a message and no table is set.
    ''' </summary>
    <Fact>
    Public Sub ADishWithNoTableGoesToAFreeTableOrAsksForOne()
        Dim id1 = ""
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan())
                       AddDish(f, "CF02", 1)
                       NoMessages()
                       id1 = f.txtID1.aaText
                       Dim bills = Db.Table("select ID1 from S04T_HOADONBAN_INFO_tmp where MaKV = @p0 and MaBan = @p1", f.txtMaKV.aaText, f.txtMaBan.aaText)
                       Assert.Equal(id1, bills.Rows.Cast(Of DataRow).Single()("ID1"))
                       Assert.Equal("CF02", SavedItems(id1).Rows(0)("MaHang"))
                       f.Close()
                   End Sub)
        Finally
            DeleteDraft(id1)
        End Try
        Setting("ChonBanMacDinh", "0")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   AddDish(f, "CF02", 1)
                   Assert.Equal("Bạn chưa chọn bàn, nhấp chuột vào bàn để chọn!", String.Join(" | ", Messages))
                   Assert.Equal({"", "", 0}, {f.txtMaKV.aaText, f.txtMaBan.aaText, Items(f).Rows.Count})
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' The header total is the sum of the two merged lines, 80000 + 18000 = 98000. A new draft
    ''' stays at TrangThai 0, and its table is coloured Goldenrod.
    ''' </summary>
    <Fact>
    Public Sub AddingADishByCodeSavesTheDraft()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   ClickTable(f, "P7KV", "P7T1")
                   AddDish(f, "CF01", 2)
                   AddDish(f, "CF01", 1)
                   AddDish(f, "P7SET", 1)
                   NoMessages()
                   Dim h = OpenBill("P7T1")
                   Dim it = SavedItems(h("ID1"))
                   ' CF01 3 x 20,000 merged into one line; the set gave CF01 x1 (merged) and P7M1 x2 at 10% off.
                   Assert.Equal("CF01 4 20000 80000 0|P7M1 2 10000 18000 10", String.Join("|", it.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r("MaHang"), r("SoLuong"), r("GiaBan"), r("ThanhTien"), r("CK")))))
                   Assert.Equal(98000, CDbl(h("TongTien")))
                   Assert.Equal("Món P7", Scalar("select TenHang from S04T_HOADONBAN_ITEM_tmp where ID1 = @p0 and MaHang = 'P7M1'", h("ID1")))
                   Assert.Equal(0, CInt(h("TrangThai")))
                   Assert.Equal(Drawing.Color.Goldenrod, TableColour(f, "P7KV", "P7T1"))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Each double-click adds one unit to the same line, so two clicks give 2 x 25000 = 50000 for
    ''' CF02.
    ''' </summary>
    <Fact>
    Public Sub DoubleClickingADishInTheMenuAddsOne()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   ClickTable(f, "P7KV", "P7T1")
                   f.gDish.Row = RowOf(f.gDish, "MaHang", "CF02")
                   Raise(f.gDish, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                   Raise(f.gDish, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                   NoMessages()
                   Dim it = SavedItems(OpenBill("P7T1")("ID1"))
                   Assert.Equal({"CF02", "2", "50000"}, {it.Rows(0)("MaHang"), CStr(it.Rows(0)("SoLuong")), CStr(it.Rows(0)("ThanhTien"))})
                   ' A set menu's new component line is named after the component, not the set.
                   f.gDish.Row = RowOf(f.gDish, "MaHang", "P7SET")
                   Raise(f.gDish, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                   Assert.Equal("Món P7", Scalar("select TenHang from S04T_HOADONBAN_ITEM_tmp where ID1 = @p0 and MaHang = 'P7M1'", OpenBill("P7T1")("ID1")))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' The price label shows code, name and price formatted as "#,##0". Group rows are collected
    ''' once; the group button folds them all and the show-dishes button unfolds them all. A single
    ''' click on a group row then folds only that group.
    ''' </summary>
    <Fact>
    Public Sub BrowsingTheMenuShowsPricesAndFoldsGroups()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   f.gDish.Row = RowOf(f.gDish, "MaHang", "CF02")
                   Raise(f.gDish, "OnClick", EventArgs.Empty)
                   Assert.Equal("CF02 - Cà phê sữa, Giá bán: " & Format(25000, "#,##0"), f.lblGia.Text)
                   Dim nodes = Enumerable.Range(f.gDish.Rows.Fixed, f.gDish.Rows.Count - f.gDish.Rows.Fixed).Select(Function(r) f.gDish.Rows(r)).Where(Function(r) r.IsNode).ToList()
                   Assert.NotEmpty(nodes)
                   f.btnGomNhom.PerformClick()
                   Assert.All(nodes, Sub(n) Assert.False(n.Node.Expanded))
                   f.btnHienThiMon.PerformClick()
                   Assert.All(nodes, Sub(n) Assert.True(n.Node.Expanded))
                   f.gDish.Row = nodes(0).Index
                   Raise(f.gDish, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                   Assert.False(nodes(0).Node.Expanded)
                   NoMessages()
                   f.Close()
               End Sub)
    End Sub
    ''' <summary>
    ''' Lists the return-draft lines of a bill as "MaHang SoLuong TrangThai Field1", sorted by code
    ''' and then state so the joined string compares the same on every run.
    ''' </summary>
    Private Shared Function Returns(ByVal id1 As String) As String
        Return String.Join("|", Db.Table("select MaHang, SoLuong, TrangThai, Field1 from S04T_PhieuTraHangKH_ITEM_tmp where ID1 = @p0 order by MaHang, TrangThai", id1).Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)))
    End Function

    ''' <summary>
    ''' P7_J7 holds 3 x CF01 at 10000 and MA01 at state 1. Returning 1 CF01 leaves 2 (20000).
    ''' Returning 5 more is refused because only 2 remain. Returning MA01 removes its line. Both
    ''' returns are recorded under one return header, each with the state the dish had.
    ''' </summary>
    <Fact>
    Public Sub ANegativeQuantityTakesDishesBack()
        SeedBill("P7_J7", "P7KV", "P7T1", "CF01", "MA01")
        Exec("update S04T_HOADONBAN_ITEM_tmp set SoLuong = 3, TienHang = 30000, ThanhTien = 30000 where ID1 = 'P7_J7' and MaHang = 'CF01'")
        Exec("update S04T_HOADONBAN_ITEM_tmp set TrangThai = 1 where ID1 = 'P7_J7' and MaHang = 'MA01'")
        SeedBill("P7_J7B", "P7KV", "P7T2", "NC01")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   ClickTable(f, "P7KV", "P7T1")
                   AddDish(f, "CF01", -1)
                   AddDish(f, "CF01", -5)
                   Assert.Equal("Số lượng nhập trả không được lớn hơn số lượng hiện có(Chưa in chế biến & hóa đơn).", String.Join(" | ", Messages))
                   Messages.Clear()
                   AddDish(f, "MA01", -1)
                   NoMessages()
                   Assert.Equal("CF01 2 10000 0 20000 0", String.Join("|", SavedItems("P7_J7").Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray))))
                   Assert.Equal("CF01 1 0 1|MA01 1 1 1", Returns("P7_J7"))
                   Assert.Equal(1, CInt(Scalar("select count(*) from S04T_PhieuTraHangKH_INFO_tmp where ID1 = 'P7_J7'")))
                   f.Close()
               End Sub)
        ' Without the right to return kitchen-printed dishes; a dish still at state 0 with
        ' GhiNhanTraMon = 0 leaves no return line, and the emptied bill is deleted.
        Exec("update S04T_HOADONBAN_ITEM_tmp set TrangThai = 1 where ID1 = 'P7_J7B'")
        ' With LnkTraMonInCheBien denied and GhiNhanTraMon 0, a dish at state 1 cannot be
        ' returned. Once it is back at state 0 and the table is clicked again to reload it, the
        ' return empties the bill. The bill is then deleted with no return line, and the table
        ' goes back to AliceBlue.
        Exec("insert into sys_PhanQuyen (UserName, FormName, ControlName, ChoPhep) values ('admin', 'S04F_HoaDonBan', 'LnkTraMonInCheBien', false)")
        Setting("GhiNhanTraMon", "0")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   ClickTable(f, "P7KV", "P7T2")
                   AddDish(f, "NC01", -1)
                   Assert.Equal("User đăng nhập không đủ quyền để trả hàng.", String.Join(" | ", Messages))
                   Exec("update S04T_HOADONBAN_ITEM_tmp set TrangThai = 0 where ID1 = 'P7_J7B'")
                   ClickTable(f, "P7KV", "P7T2")
                   Messages.Clear()
                   AddDish(f, "NC01", -1)
                   NoMessages()
                   Assert.Equal(0, CInt(Scalar("select count(*) from S04T_HOADONBAN_INFO_tmp where ID1 = 'P7_J7B'")))
                   Assert.Equal("", Returns("P7_J7B"))
                   Assert.Equal(Drawing.Color.AliceBlue, TableColour(f, "P7KV", "P7T2"))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' A right double-click on a line returns one unit: 2 x 10000 becomes 1 x 10000, and one
    ''' state-0 return line is recorded.
    ''' </summary>
    <Fact>
    Public Sub RightDoubleClickReturnsOneUnit()
        SeedBill("P7_J8", "P7KV", "P7T1", "CF02")
        Exec("update S04T_HOADONBAN_ITEM_tmp set SoLuong = 2, TienHang = 20000, ThanhTien = 20000 where ID1 = 'P7_J8'")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   ClickTable(f, "P7KV", "P7T1")
                   f.gItem.Row = RowOf(f.gItem, "MaHang", "CF02")
                   Raise(f.gItem, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Right, 2, 0, 0, 0))
                   NoMessages()
                   Assert.Equal("CF02 1 10000 0 10000 0", String.Join(" ", SavedItems("P7_J8").Rows(0).ItemArray))
                   Assert.Equal("CF02 1 0 1", Returns("P7_J8"))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' While btnChoTraMon is denied, MA01 at state 2 is refused. CF01 with quantity 0.5 is refused
    ''' whatever the rights, because a one-unit return needs at least 1. After the denial is
    ''' deleted, MA01 is returned with state 2 recorded and its line removed, and only CF01 stays on
    ''' the bill.
    ''' </summary>
    <Fact>
    Public Sub ReturnRulesForBilledAndPartLines()
        SeedBill("P7_R8", "P7KV", "P7T1", "CF01", "MA01")
        Exec("update S04T_HOADONBAN_ITEM_tmp set SoLuong = 0.5, TienHang = 5000, ThanhTien = 5000 where ID1 = 'P7_R8' and MaHang = 'CF01'")
        Exec("update S04T_HOADONBAN_ITEM_tmp set TrangThai = 2 where ID1 = 'P7_R8' and MaHang = 'MA01'")
        Exec("insert into sys_PhanQuyen (UserName, FormName, ControlName, ChoPhep) values ('admin', 'S04F_HoaDonBan', 'btnChoTraMon', false)")
        Dim returnOne = Sub(f As S04F_HoaDonBan, code As String)
                            f.gItem.Row = RowOf(f.gItem, "MaHang", code)
                            Raise(f.gItem, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Right, 2, 0, 0, 0))
                        End Sub
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   ClickTable(f, "P7KV", "P7T1")
                   returnOne(f, "MA01")
                   returnOne(f, "CF01")
                   Assert.Equal("User đăng nhập không đủ quyền để trả hàng. | Số lượng nhỏ hơn 1, bạn hãy trả hàng bằng công cụ trả hàng nhanh.", String.Join(" | ", Messages))
                   f.Close()
               End Sub)
        Exec("delete from sys_PhanQuyen where UserName = 'admin' and FormName = 'S04F_HoaDonBan'")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   ClickTable(f, "P7KV", "P7T1")
                   returnOne(f, "MA01")
                   NoMessages()
                   Assert.Equal("MA01 1 2 1", Returns("P7_R8"))
                   Assert.Equal("CF01", String.Join(" ", SavedItems("P7_R8").Rows.Cast(Of DataRow).Select(Function(r) r("MaHang"))))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' CF01 1 x 10000 at 10% off is 9000, plus MA01's 10000 gives 19000. At quantity 3 it becomes
    ''' 30000 - 3000 = 27000, for a total of 37000. The price cell and MA01's cells at state 2
    ''' refuse edits. A fixed 6000 off 30000 sets CK to 20, and CK keeps 20 when the quantity drops
    ''' to 0 and there is no amount left to divide by.
    ''' </summary>
    <Fact>
    Public Sub EditingAnOrderLineRecomputesItAndLocksByState()
        SeedBill("P7_J9", "P7KV", "P7T1", "CF01", "MA01")
        Exec("update S04T_HOADONBAN_ITEM_tmp set TrangThai = 2 where ID1 = 'P7_J9' and MaHang = 'MA01'")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   ClickTable(f, "P7KV", "P7T1")
                   Dim r = RowOf(f.gItem, "MaHang", "CF01")
                   Assert.True(EditCell(f.gItem, r, "CK", "10"))
                   Assert.Equal(19000, CDbl(f.txtTongTien.aaText))
                   Assert.True(EditCell(f.gItem, r, "SoLuong", "3"))
                   Assert.True(EditCell(f.gItem, r, "GhiChu", "ít đá"))
                   Assert.False(EditCell(f.gItem, r, "GiaBan", "5"))
                   Dim r2 = RowOf(f.gItem, "MaHang", "MA01")
                   Assert.False(EditCell(f.gItem, r2, "SoLuong", "5"))
                   Assert.False(EditCell(f.gItem, r2, "CK", "5"))
                   NoMessages()
                   Assert.Equal({"3", "3000", "27000", "ít đá"}, {CStr(f.gItem(r, "SoLuong")), CStr(f.gItem(r, "TienCK")), CStr(f.gItem(r, "ThanhTien")), CStr(f.gItem(r, "GhiChu"))})
                   Assert.Equal(37000, CDbl(f.txtTongTien.aaText))
                   ' A fixed discount amount keeps its percent when the quantity goes to 0.
                   Assert.True(EditCell(f.gItem, r, "TienCK", "6000"))
                   Assert.True(EditCell(f.gItem, r, "SoLuong", "0"))
                   Assert.Equal("20", CStr(f.gItem(r, "CK")))
                   f.Close()
               End Sub)
    End Sub
    ''' <summary>Table P7T1 with a bill of 10 x CF01 at 10,000, loaded on the screen.</summary>
    Friend Shared Function Bill100k() As S04F_HoaDonBan
        ' The seeded line and header are both set to 100000 so that every percent test below
        ' starts from a round base.
        SeedBill("P7_AM", "P7KV", "P7T1", "CF01")
        Exec("update S04T_HOADONBAN_ITEM_tmp set SoLuong = 10, TienHang = 100000, ThanhTien = 100000 where ID1 = 'P7_AM'")
        Exec("update S04T_HOADONBAN_INFO_tmp set TienHang = 100000, TongTien = 100000 where ID1 = 'P7_AM'")
        Dim f = Open(New S04F_HoaDonBan())
        ClickTable(f, "P7KV", "P7T1")
        Return f
    End Function

    ''' <summary>
    ''' Builds the select list from the column names given, reads the single P7_AM header and joins
    ''' its values with spaces, in the order the names were passed.
    ''' </summary>
    Friend Shared Function Header(ParamArray cols() As String) As String
        Dim r = Db.Table("select " & String.Join(", ", cols) & " from S04T_HOADONBAN_INFO_tmp where ID1 = 'P7_AM'").Rows(0)
        Return String.Join(" ", r.ItemArray.Select(Function(v) CStr(v)))
    End Function

    ''' <summary>
    ''' 10% of 100000 is 10000, leaving 90000. An amount of 25000 turns back into 25%, leaving
    ''' 75000.
    ''' </summary>
    <Fact>
    Public Sub BillDiscountAsPercentOrAmount()
        Ui.Run(Sub()
                   Dim f = Bill100k()
                   Enter(f.txtCK, 10)
                   Assert.Equal("10 10000 90000", Header("CK", "TienCK", "TongTien"))
                   Enter(f.txtTienCK, 25000)
                   Assert.Equal("25 25000 75000", Header("CK", "TienCK", "TongTien"))
                   NoMessages()
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' The service charge adds to the total: 5% gives 5000 and 105000, and 20000 turns back into
    ''' 20% and 120000.
    ''' </summary>
    <Fact>
    Public Sub ServiceChargeAsPercentOrAmount()
        Ui.Run(Sub()
                   Dim f = Bill100k()
                   Enter(f.txtPhiPhucVu, 5)
                   Assert.Equal("5 5000 105000", Header("PhiPhucVu", "TienPhiPhucVu", "TongTien"))
                   Enter(f.txtTienPhiPhucVu, 20000)
                   Assert.Equal("20 20000 120000", Header("PhiPhucVu", "TienPhiPhucVu", "TongTien"))
                   NoMessages()
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' A 10% tax rate on 100000 stores 10000 and a total of 110000.
    ''' </summary>
    <Fact>
    Public Sub TaxRate()
        Ui.Run(Sub()
                   Dim f = Bill100k()
                   Pick(f.cboThueSuat, "10")
                   NoMessages()
                   Assert.Equal("10 10000 110000", Header("ThueSuat", "TienThue", "TongTien"))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' From 150000 given on a 100000 bill the change is 50000 and TamUng is 100000. From 80000 the
    ''' change is 0 and TamUng is 80000, so TamUng takes the smaller of the amount given and the
    ''' total.
    ''' </summary>
    <Fact>
    Public Sub CashGivenAndChange()
        Ui.Run(Sub()
                   Dim f = Bill100k()
                   Enter(f.txtField4, 150000)
                   Assert.Equal({50000.0, 100000.0}, {CDbl(f.txtTienTraLai.aaText), CDbl(f.txtTamUng.aaText)})
                   Enter(f.txtField4, 80000)
                   Assert.Equal({0.0, 80000.0}, {CDbl(f.txtTienTraLai.aaText), CDbl(f.txtTamUng.aaText)})
                   NoMessages()
                   f.Close()
               End Sub)
    End Sub
End Class
