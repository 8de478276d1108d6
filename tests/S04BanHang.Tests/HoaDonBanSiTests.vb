Imports S04_BanHang

''' <summary>The wholesale invoice S04F_HoaDonBanSi, for customer P9KH.</summary>
Public Class HoaDonBanSiTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so this cleanup runs before every test and each
    ''' one starts with no P9KH invoices, one fresh P9KH customer, warehouse P9K2 and no rights rows
    ''' for user p9.
    ''' </summary>
    Public Sub New()
        UseModuleConnection()
        ' The login the parameterless screen takes over (the sales screen sets it).
        MdBanHang.strUser = "admin"
        ' Invoice lines go first because they are found only through their header's MaKH; if the
        ' headers were deleted first, this join would no longer reach their lines.
        Exec("delete b from S04T_HOADONBAN_ITEM b join S04T_HOADONBAN_INFO i on i.ID1 = b.ID1 where i.MaKH like 'P9KH%'")
        Exec("delete from S04T_HOADONBAN_INFO where MaKH like 'P9KH%'")
        Exec("delete from S00T_KhachHang where MaKH like 'P9KH%'")
        ' The address and phone seeded here are the values the customer, save and report tests
        ' later expect to see copied onto the invoice.
        Exec("insert into S00T_KhachHang (MaKH, TenKH, DiaChi, DienThoai) values ('P9KH', 'Khách sỉ P9', '9 Phố Chín', '0909')")
        ' REPLACE INTO overwrites any existing P9K2 row, so running the constructor again cannot
        ' fail on a duplicate warehouse code.
        Exec("replace into S00T_KhoHang (MaKho, TenKho_V, TenKho_E) values ('P9K2', 'Kho P9', 'Store P9')")
        ' Clearing p9's rights means only the lock test's own inserted denial applies to the
        ' screen opened as p9.
        Exec("delete from sys_PhanQuyen where UserName = 'p9'")
    End Sub

    ''' <summary>A saved wholesale invoice P9_SI of 10 x CF02 at 20000, as the list opens it.</summary>
    Private Shared Function SavedInvoice(Optional ByVal khoaSo As Boolean = False) As S04F_HoaDonBanSi
        ' The header totals of 200000 match the single line below (10 x 20000), so an opened
        ' invoice shows 200000 before any edit; KhoaSo comes in as parameter @p0.
        Exec("insert into S04T_HOADONBAN_INFO (ID1, ID2, MaKH, SiLe, LoaiThanhToan, NgayLap, NgayHT, MaNVLap, TienHang, TongTien, KhoaSo) values ('P9_SI', 'P9HS', 'P9KH', 0, 'TM', now(), now(), 'NV01', 200000, 200000, @p0)", khoaSo)
        Exec("insert into S04T_HOADONBAN_ITEM (ID1, MaHang, TenHang, DVT, MaKho, SoLuong, GiaBan, TienHang, ThanhTien) values ('P9_SI', 'CF02', 'Cà phê sữa', 'Ly', 'KBH', 10, 20000, 200000, 200000)")
        Dim o = New sys_ConData.sys_ConData()
        ' The invoice opens through the constructor that takes an ID, with rights checked for user
        ' p9; the lock test uses this by denying a control to p9.
        Return Open(New S04F_HoaDonBanSi("P9_SI", o, New sg_Sercurity.sg_Sercurity(o, "p9", "v"), "v", "admin"))
    End Function

    ''' <summary>A new line: the item search on Enter in MaHang, then the quantity.</summary>
    Private Shared Sub AddLine(ByVal f As S04F_HoaDonBanSi, ByVal code As String, ByVal qty As String)
        ' Editing starts at the row index equal to Rows.Count, one past the last existing row, so
        ' each call adds a line instead of overwriting one.
        f.g.StartEditing(f.g.Rows.Count, f.g.Cols("MaHang").Index)
        ' The code goes in first because entering it fills name, unit, price and warehouse; the
        ' quantity entered next is applied to that filled line.
        SearchCell(f.g, "MaHang", code)
        SearchCell(f.g, "SoLuong", qty)
    End Sub

    ''' <summary>
    ''' A line is added before F3 to show that the new-invoice key empties the grid. The counter is
    ''' read just before F3, so with a stored count of 41 the numbers expected are "BS000042" and
    ''' "HS000042". NV01 is the staff code expected for the "admin" login set in the constructor.
    ''' </summary>
    <Fact>
    Public Sub NewInvoiceTakesTheNextNumbersAndTheLoggedInStaff()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBanSi())
                   AddLine(f, "CF01", "1")
                   Dim n = Counter("HDBanSi")
                   Raise(f, "OnKeyDown", New KeyEventArgs(Keys.F3))
                   Assert.Equal(0, Items(f).Rows.Count)
                   Assert.Equal("BS" & (n(0) + 1).ToString("000000"), f.txtID1.aaText)
                   Assert.Equal("HS" & (n(1) + 1).ToString("000000"), f.txtID2.aaText)
                   Assert.False(f.txtID2.Enabled)
                   Assert.Equal("NV01", f.cboMaNVLap.aaValueCode)
                   NoMessages()
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Worked sums: CF02 is 10 x 22000 = 220000, and 5% discount takes 11000, leaving 209000. MA01
    ''' is 2 x 40000 = 80000, so goods total 289000. Ticking KhuyenMai on the current line (MA01)
    ''' zeroes its price and amount, giving 209000. Ticking it again restores 40000 and 80000.
    ''' </summary>
    <Fact>
    Public Sub LinesTakeTheSearchedItemAndWarehouse_DiscountsAndAFreeTick()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBanSi())
                   AddLine(f, "CF02", "10")
                   Dim r = Items(f).Rows(0)
                   Assert.Equal({"CF02", "Cà phê sữa", "Ly", "KBH", "22000"}, {r("MaHang"), r("TenHang"), r("DVT"), r("MaKho"), CStr(r("GiaBan"))})
                   SearchCell(f.g, "CK", "5")
                   Assert.Equal({11000.0, 209000.0}, {CDbl(r("TienCK")), CDbl(r("ThanhTien"))})
                   AddLine(f, "MA01", "2")
                   ' Changing the warehouse cell fills TenKho from the P9K2 row seeded in the
                   ' constructor.
                   SearchCell(f.g, "MaKho", "P9K2")
                   r = Items(f).Rows(1)
                   Assert.Equal({"P9K2", "Kho P9", "80000"}, {r("MaKho"), r("TenKho"), CStr(r("ThanhTien"))})
                   Assert.Equal("289000", f.txtTienHang.aaText)
                   ' g.Row is still on the MA01 line, so the KhuyenMai tick applies to that line,
                   ' not to CF02.
                   f.g.StartEditing(f.g.Row, f.g.Cols("KhuyenMai").Index)
                   Raise(f.g, "OnClick", EventArgs.Empty)
                   Assert.Equal({0.0, 0.0}, {CDbl(r("GiaBan")), CDbl(r("ThanhTien"))})
                   Assert.Equal("209000", f.txtTienHang.aaText)
                   f.g.StartEditing(f.g.Row, f.g.Cols("KhuyenMai").Index)
                   Raise(f.g, "OnClick", EventArgs.Empty)
                   Assert.Equal({40000.0, 80000.0}, {CDbl(r("GiaBan")), CDbl(r("ThanhTien"))})
                   NoMessages()
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' The Escape handler is registered before Enter, because Enter on an unknown code opens the
    ''' search dialog. Closing the dialog without a choice must leave the line's code and name blank
    ''' rather than keep "P9ZZ".
    ''' </summary>
    <Fact>
    Public Sub ACodeLeftWithoutAChoiceInTheSearchIsDropped()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBanSi())
                   f.g.StartEditing(f.g.Rows.Count, f.g.Cols("MaHang").Index)
                   OnDialog(Sub(d) Raise(d, "OnKeyDown", New KeyEventArgs(Keys.Escape)))
                   f.g.Editor.Text = "P9ZZ"
                   Raise(f.g.Editor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   Assert.Equal({"", ""}, {Items(f).Rows(0)("MaHang").ToString(), Items(f).Rows(0)("TenHang").ToString()})
                   NoMessages()
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' Choosing a customer copies its address and phone; choosing KhachLe blanks both.
    ''' </summary>
    <Fact>
    Public Sub TheCustomerFillsAddressAndPhone()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBanSi())
                   Pick(f.cboMaKH, "P9KH")
                   Assert.Equal({"9 Phố Chín", "0909"}, {f.txtDiaChi.aaText, f.txtDienThoai.aaText})
                   Pick(f.cboMaKH, "KhachLe")
                   Assert.Equal({"", ""}, {f.txtDiaChi.aaText, f.txtDienThoai.aaText})
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' MA01 is 5 x 40000 = 200000. Tax is 10% = 20000, extra cost is 5000 and the 10% discount is
    ''' 20000, so the total is 200000 + 20000 + 5000 - 20000 = 205000. An amount of 50000 turns back
    ''' into 50000 / 200000 = 25%, and the total becomes 175000.
    ''' </summary>
    <Fact>
    Public Sub TotalsTakeTaxExtraCostAndTheDiscountAsPercentOrAmount()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBanSi())
                   AddLine(f, "MA01", "5")
                   Pick(f.cboThueSuat, "10")
                   ' The form is not shown or focused, so the validation events that recompute
                   ' totals are raised by hand after each value is set.
                   f.txtChiPhi.aaText = "5000" : Raise(f.txtChiPhi, "OnValidated", EventArgs.Empty)
                   f.txtCK.aaText = "10" : Raise(f.txtCK, "OnValidated", EventArgs.Empty)
                   Assert.Equal({"20000", "20000", "205000"}, {f.txtTienThue.aaText, f.txtTienCK.aaText, f.txtTongTien.aaText})
                   f.txtTienCK.aaText = "50000"
                   Raise(f.txtTienCK, "OnLeave", EventArgs.Empty) : Raise(f.txtTienCK, "OnValidated", EventArgs.Empty)
                   Assert.Equal({"25", "175000"}, {f.txtCK.aaText, f.txtTongTien.aaText})
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' The first save, with no customer, must fail with one message and write nothing. The counters
    ''' are read only after that, so the successful save is shown to advance both by exactly one.
    ''' The stored header must be wholesale (SiLe false) and not voided, with TongTien 10 x 22000 =
    ''' 220000. It must also carry the customer's address copied from the seeded row.
    ''' </summary>
    <Fact>
    Public Sub SaveChecksThenWritesAWholesaleInvoiceAndAdvancesTheCounters()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBanSi())
                   AddLine(f, "CF02", "10")
                   f.btnF4.PerformClick()
                   Assert.Equal("Chưa chọn người mua (khách hàng)." & vbCrLf, Messages.Single())
                   Pick(f.cboMaKH, "P9KH")
                   Dim n = Counter("HDBanSi")
                   f.btnF4.PerformClick()
                   Assert.Equal("Lưu thành công!", Messages.Last())
                   Assert.Equal({n(0) + 1, n(1) + 1}, Counter("HDBanSi"))
                   Dim h = Db.Table("select * from S04T_HOADONBAN_INFO where MaKH = 'P9KH'").Rows.Cast(Of DataRow).Single()
                   Assert.Equal({f.txtID1.aaText, f.txtID2.aaText, "TM", "NV01", "9 Phố Chín"}, {h("ID1"), h("ID2"), h("LoaiThanhToan"), h("MaNVLap"), h("DiaChi")})
                   Assert.Equal({False, False, 220000.0}, {h("SiLe"), h("Huy"), h("TongTien")})
                   Dim it = Db.Table("select MaHang, SoLuong, ThanhTien, MaKho from S04T_HOADONBAN_ITEM where ID1 = @p0", h("ID1")).Rows.Cast(Of DataRow).Single()
                   Assert.Equal({"CF02", "10", "220000", "KBH"}, it.ItemArray.Select(Function(v) CStr(v)))
                   ' After a successful save the save button stays disabled until the invoice is
                   ' edited again.
                   Assert.False(f.btnF4.Enabled)
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' F2 unlocks the grid, and the quantity change on the first data row (Rows.Fixed) gives 12 x
    ''' 20000 = 240000 in both line and header, with ID2 P9HS unchanged. The second round deletes
    ''' the only line and checks that saving refuses and leaves the stored line in place.
    ''' </summary>
    <Fact>
    Public Sub EditASavedInvoiceAndSaveAgain()
        Ui.Run(Sub()
                   Dim f = SavedInvoice()
                   f.btnF2.PerformClick()
                   Assert.True(f.g.AllowEditing)
                   SearchCell(f.g, "SoLuong", "12", f.g.Rows.Fixed)
                   f.btnF4.PerformClick()
                   Assert.Equal("Lưu thành công!", Messages.Single())
                   Assert.Equal("12|240000", String.Join("|", Db.Table("select SoLuong, ThanhTien from S04T_HOADONBAN_ITEM where ID1 = 'P9_SI'").Rows.Cast(Of DataRow).Single().ItemArray))
                   Assert.Equal({"P9HS", "240000"}, Db.Table("select ID2, TongTien from S04T_HOADONBAN_INFO where MaKH = 'P9KH'").Rows.Cast(Of DataRow).Single().ItemArray.Select(Function(v) CStr(v)))
                   ' With its only line deleted (the Delete key), the invoice is not saved.
                   f.btnF2.PerformClick()
                   f.g.Row = f.g.Rows.Fixed
                   ' The Delete key is raised on the DataGridView inside the grid control, because
                   ' that is where the delete handler listens.
                   Raise(f.g.Controls.OfType(Of DataGridView)().First(), "OnKeyDown", New KeyEventArgs(Keys.Delete))
                   f.btnF4.PerformClick()
                   Assert.Equal("Lưới dữ liệu không có chi tiết.", Messages.Last())
                   Assert.Equal(1L, Scalar("select count(*) from S04T_HOADONBAN_ITEM where ID1 = 'P9_SI'"))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' The queued Yes answers the delete confirmation, which names the invoice by ID2. The void is
    ''' checked as Huy set on both header and line, so the rows stay in the tables.
    ''' </summary>
    <Fact>
    Public Sub VoidMarksTheInvoiceAndItsLinesAndCloses()
        Ui.Run(Sub()
                   Dim f = SavedInvoice()
                   Answers.Enqueue(DialogResult.Yes)
                   f.btnF5.PerformClick()
                   Assert.Equal({"Bạn có chắc muốn xoá: P9HS ?", "Xoá thành công!"}, Messages)
                   Assert.False(f.Visible)
                   Assert.Equal({True, True}, Db.Table("select i.Huy, b.Huy from S04T_HOADONBAN_INFO i join S04T_HOADONBAN_ITEM b on b.ID1 = i.ID1 where i.ID1 = 'P9_SI'").Rows(0).ItemArray)
               End Sub)
    End Sub

    ''' <summary>
    ''' Printing passes the report viewer four tables in this order. The staff name is resolved from
    ''' MaNVLap NV01 and the company name comes from the seeded shop data.
    ''' </summary>
    <Fact>
    Public Sub PrintGivesTheReportViewerTheInvoice()
        Ui.Run(Sub()
                   Dim f = SavedInvoice()
                   f.btnF9.PerformClick()
                   Dim rep = Report()
                   Assert.Equal({"dtCompany", "dtInfo", "dtItem", "ThamSo"}, rep.Keys)
                   Assert.Equal({"P9HS", "Quản trị"}, {rep("dtInfo").Rows(0)("ID2"), rep("dtInfo").Rows(0)("TenNVLap")})
                   Assert.Equal("CF02", rep("dtItem").Rows.Cast(Of DataRow).Single()("MaHang"))
                   Assert.Equal("Quán S04", rep("dtCompany").Rows(0)("TenQuan"))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' The customer is inserted after the form has loaded its lists, so P9KH2 can only be picked if
    ''' the refresh link reloads them.
    ''' </summary>
    <Fact>
    Public Sub RefreshReadsTheLookUpsAgain()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBanSi())
                   Exec("insert into S00T_KhachHang (MaKH, TenKH) values ('P9KH2', 'Khách mới')")
                   Raise(f.lnkRefesh, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(f.lnkRefesh.Links(0)))
                   Pick(f.cboMaKH, "P9KH2")
                   Assert.Equal("Khách mới", f.cboMaKH.aaValueName)
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' An opened invoice allows edit, void and print but not save. The fixed ID1 P9_SI has to be
    ''' deleted before SavedInvoice inserts it again as locked. With LnkKhoaSo denied to p9, a
    ''' locked invoice loses edit and void but can still be printed.
    ''' </summary>
    <Fact>
    Public Sub ASavedInvoiceOpensReadOnly_AndALockedOneCannotBeEditedWithoutTheRight()
        Ui.Run(Sub()
                   Dim f = SavedInvoice()
                   Assert.Equal({"P9HS", "P9KH", "200000"}, {f.txtID2.aaText, f.cboMaKH.aaValueCode, f.txtTongTien.aaText})
                   Assert.Equal(1, Items(f).Rows.Count)
                   Assert.False(f.g.AllowEditing)
                   Assert.Equal({True, False, True, True}, {f.btnF2.Enabled, f.btnF4.Enabled, f.btnF5.Enabled, f.btnF9.Enabled})
                   f.Close()
                   Exec("delete from S04T_HOADONBAN_ITEM where ID1 = 'P9_SI'") : Exec("delete from S04T_HOADONBAN_INFO where ID1 = 'P9_SI'")
                   Exec("insert into sys_PhanQuyen (UserName, FormName, ControlName, ChoPhep) values ('p9', 'S04F_HoaDonBanSi', 'LnkKhoaSo', 0)")
                   f = SavedInvoice(khoaSo:=True)
                   Assert.Equal({False, False, True}, {f.btnF2.Enabled, f.btnF5.Enabled, f.btnF9.Enabled})
                   f.Close()
               End Sub)
    End Sub
End Class
