Imports S04_BanHang

''' <summary>Form1, the program's start: each button opens its screen; the invoice lists (BK) it
''' opens search through their filter dialog and open the chosen invoice.</summary>
Public Class FormOneTests
    ''' <summary>
    ''' The constructor runs before each test, so every test starts from the same four invoices. The
    ''' P5 rows are deleted (items before their headers) and seeded again: P5HD1 and P5HD2 are
    ''' retail (SiLe True), P5HD3 and P5HD4 are wholesale, and each customer has one of each kind.
    ''' </summary>
    Public Sub New()
        UseModuleConnection()
        Exec("delete from S04T_HOADONBAN_ITEM where ID1 like 'P5HD%'")
        Exec("delete from S04T_HOADONBAN_INFO where ID1 like 'P5HD%'")
        Exec("delete from S00T_KhachHang where MaKH like 'P5KH%'")
        Exec("insert into S00T_KhachHang (MaKH, TenKH) values ('P5KH1', 'Khách P5 một'), ('P5KH2', 'Khách P5 hai')")
        SeedSaved("P5HD1", True, "P5KH1")
        SeedSaved("P5HD2", True, "P5KH2")
        SeedSaved("P5HD3", False, "P5KH1")
        SeedSaved("P5HD4", False, "P5KH2")
    End Sub

    Private Sub SeedSaved(ByVal ID1 As String, ByVal SiLe As Boolean, ByVal MaKH As String)
        Exec("insert into S04T_HOADONBAN_INFO (ID1, ID2, SiLe, MaKH, NgayLap, NgayHT, SoHoaDon, TongTien) values (@p0, @p0, @p1, @p2, now(), now(), @p0, 10000)", ID1, SiLe, MaKH)
        Exec("insert into S04T_HOADONBAN_ITEM (ID1, MaHang, TenHang, SoLuong, GiaBan, TienHang, ThanhTien) values (@p0, 'CF01', 'CF01', 1, 10000, 10000, 10000)", ID1)
    End Sub

    ''' <summary>
    ''' Returns the most recently opened form of type T, or Nothing if none is open. The tests use
    ''' it to catch the screen that a button or grid command has just shown.
    ''' </summary>
    Private Function Opened(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    ''' <summary>
    ''' OpenForms is copied with ToList first because closing a form removes it from the collection
    ''' being enumerated. The launcher passed in stays open, and so do hidden forms and forms whose
    ''' Name is empty.
    ''' </summary>
    Private Sub CloseAllBut(ByVal keep As Form)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f IsNot keep AndAlso f.Visible AndAlso f.Name <> "" Then f.Close()
        Next
    End Sub

    <Fact>
    Public Sub EachButtonOpensItsScreen()
        ' Maps each launcher button to the form type it must show. Buttons 5 and 9 are not in the
        ' map; they are checked separately below.
        Dim screens As New Dictionary(Of String, Type) From {
            {"Button1", GetType(S04F_HoaDonBan)}, {"Button2", GetType(S04F_BK_HoaDonBanLe)}, {"Button3", GetType(S04F_HoaDonBanSi)},
            {"Button4", GetType(S04F_BK_HoaDonBanSi)}, {"Button6", GetType(sg_Sercurity.frmPhanQuyen)}, {"Button7", GetType(sg_Controls.sg_License)},
            {"Button8", GetType(S04F_HoaDonBan03)}, {"Button10", GetType(HeThong.ThanhLyDL)}, {"Button11", GetType(sys_COUNTER.fCounter)},
            {"Button12", GetType(S00_DanhMuc.S00F_KhuVuc)}, {"Button13", GetType(S00_DanhMuc.S00F_Ban)},
            {"Button14", GetType(S00_DanhMuc.S00F_BangGia)}, {"Button15", GetType(S00_DanhMuc.S00F_LienKetBG)}}
        Dim f1 As Form1 = Nothing
        Ui.Run(Sub() f1 = Open(New Form1))
        For Each kv In screens
            ' Each button runs in its own Ui.Run, so a failure names the button. CloseAllBut then
            ' resets the open forms before the next button is tried.
            Ui.Run(Sub()
                       ' The list screens open their filter dialog first; it is accepted as given.
                       Ui.DialogHandler = Sub(d) CType(d.Controls("btnNhan"), Button).PerformClick()
                       CType(f1.Controls(kv.Key), Button).PerformClick()
                       Pump()
                       ' The type is compared exactly with Is, so a form of a derived type would
                       ' not satisfy the entry.
                       Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.GetType() Is kv.Value)
                       Assert.True(f IsNot Nothing AndAlso f.Visible, kv.Key & " opened no " & kv.Value.Name)
                       ' Any message raised while the screen opens counts as a failure, and the
                       ' joined text shows which ones appeared.
                       Assert.True(Messages.Count = 0, kv.Key & ": " & String.Join(" | ", Messages))
                       CloseAllBut(f1)
                   End Sub)
        Next
        ' Buttons 5 and 9 are the launcher's own test buttons: they show a message.
        Ui.Run(Sub()
                   ' With this path, Button5 is expected to show only the last segment, c.txt, and
                   ' Button9 the sender's string form. Both messages and their order are asserted.
                   f1.TextBox1.Text = "a\b\c.txt"
                   f1.Button5.PerformClick()
                   f1.Button9.PerformClick()
                   Assert.Equal({"c.txt", "System.Windows.Forms.Button, Text: test"}, Messages.ToArray())
                   f1.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub PriceList_AddedThenDeleted_DropsItsColumnAndTheScreenStays()
        ' Removes any P13BG price list left by an earlier run, both its row and its per-list
        ' column in S00T_BangGia, so adding it again starts clean.
        Exec("delete from S00T_DMBangGia where MaBG = 'P13BG'")
        Exec("alter table S00T_BangGia drop column if exists P13BG")
        ' Snapshot of every item's BG01 price, taken before and after the test. Comparing the two
        ' shows that adding and deleting another list leaves the existing list's values unchanged.
        Dim prices01 = Function() String.Join(" ", Db.Table("select MaHang, BG01 from S00T_BangGia order by MaHang").Rows.Cast(Of DataRow).Select(Function(r) r(0) & ":" & r(1)))
        Dim before = prices01()
        Ui.Run(Sub()
                   Dim f1 = Open(New Form1)
                   f1.Button14.PerformClick()
                   Pump()
                   Dim bg = Opened(Of S00_DanhMuc.S00F_BangGia)()
                   ' The screen's grids share the name g, so they are told apart by their columns:
                   ' the one with MaBG lists the price lists, and the one with MaHang holds the
                   ' prices.
                   Dim grids = bg.Controls.Find("g", True).Cast(Of DataGridView)()
                   Dim lists = grids.First(Function(g) g.Columns.Contains("MaBG")), prices = grids.First(Function(g) g.Columns.Contains("MaHang"))
                   ' The add, save and delete buttons are all found through btnThem's parent, so
                   ' all three come from the same button bar as the list grid.
                   Dim buttons = lists.Parent.Controls.Find("btnThem", True)(0).Parent
                   Click(buttons.Controls("btnThem"))
                   lists.CurrentRow.Cells("MaBG").Value = "P13BG"
                   Click(buttons.Controls("btnLuu"))
                   ' Saving a new price list is expected to add a column of the same name to the
                   ' prices grid.
                   Assert.True(prices.Columns.Contains("P13BG"))
                   lists.CurrentCell = lists.Rows.Cast(Of DataGridViewRow).First(Function(r) Equals(r.Cells("MaBG").Value, "P13BG")).Cells("MaBG")
                   ' The queued Yes answers the delete confirmation.
                   Answers.Enqueue(DialogResult.Yes)
                   Click(buttons.Controls("btnXoa"))
                   Assert.False(prices.Columns.Contains("P13BG"))
                   Assert.True(bg.Visible)
                   bg.Close()
                   f1.Close()
               End Sub)
        ' After the UI run, no P13BG list row may remain in the database, and BG01 must match the
        ' snapshot.
        Assert.Equal(0L, CLng(Scalar("select count(*) from S00T_DMBangGia where MaBG = 'P13BG'")))
        Assert.Equal(before, prices01())
    End Sub

    <Fact>
    Public Sub WholesaleInvoice_OpenedFirst_HasTheSessionUsersStaff()
        ' Blanking the session user name shows that the wholesale screen, opened from the
        ' launcher, still fills its cashier with NV01.
        MdBanHang.strUser = ""
        Ui.Run(Sub()
                   Dim f1 = Open(New Form1)
                   f1.Button3.PerformClick()
                   Pump()
                   Dim si = Opened(Of S04F_HoaDonBanSi)()
                   Assert.Equal("NV01", si.cboMaNVLap.aaValueCode)
                   si.Close()
                   f1.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub RetailListShowsTheMatchingInvoicesAndOpensTheChosenOne()
        Ui.Run(Sub()
                   ' The filter dialog chooses customer P5KH1 and accepts. Only P5HD1 (retail,
                   ' P5KH1) should match, because P5HD3 has the same customer but is wholesale.
                   Ui.DialogHandler = Sub(d)
                                          CType(d, S04F_DKL_HoaDonBanLe).cboMaKH.aaValueCode = "P5KH1"
                                          CType(d, S04F_DKL_HoaDonBanLe).btnNhan.PerformClick()
                                      End Sub
                   Dim bk = Open(New S04F_BK_HoaDonBanLe)
                   ' One row past the fixed header rows means exactly one invoice matched.
                   Assert.Equal(bk.g.Rows.Fixed + 1, bk.g.Rows.Count)
                   Assert.Equal("P5HD1", bk.g(bk.g.Rows.Fixed, "ID1"))
                   Assert.Equal("Khách P5 một", bk.g(bk.g.Rows.Fixed, "TenKH"))
                   ' btnF6 opens the invoice on the current row in the retail detail screen.
                   bk.btnF6.PerformClick()
                   Pump()
                   Dim ct = Opened(Of S04F_ChiTietHoaDonBan)()
                   Assert.Equal("P5HD1", ct.txtID1.aaText)
                   Assert.Empty(Messages)
                   ct.Close()
                   bk.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub WholesaleListSearchesAgainAndOpensTheChosenInvoice()
        Ui.Run(Sub()
                   ' Cancelling the filter (bFind = 1) runs no search.
                   Ui.DialogHandler = Sub(d) CType(d, S04F_DKL_HoaDonBanSi).btnBoQua.PerformClick()
                   Dim bk = Open(New S04F_BK_HoaDonBanSi)
                   ' A cancelled filter leaves the grid with no data source at all, not an empty
                   ' table.
                   Assert.Null(bk.g.DataSource)
                   Ui.DialogHandler = Sub(d)
                                          ' Filtering by invoice number P5HD4 works because
                                          ' SeedSaved stores ID1 as SoHoaDon too.
                                          CType(d, S04F_DKL_HoaDonBanSi).txtSoHoaDon.aaText = "P5HD4"
                                          CType(d, S04F_DKL_HoaDonBanSi).btnNhan.PerformClick()
                                      End Sub
                   ' btnF3 reopens the filter dialog, now answered by the new handler, and runs
                   ' the search again.
                   bk.btnF3.PerformClick()
                   Assert.Equal(bk.g.Rows.Fixed + 1, bk.g.Rows.Count)
                   ' From the wholesale list, the chosen invoice opens in S04F_HoaDonBanSi.
                   bk.btnF6.PerformClick()
                   Pump()
                   Dim si = Opened(Of S04F_HoaDonBanSi)()
                   Assert.Equal("P5HD4", si.txtID1.aaText)
                   Assert.Empty(Messages)
                   si.Close()
                   bk.Close()
               End Sub)
    End Sub
End Class
