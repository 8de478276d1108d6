Imports S04_BanHang

''' <summary>Jobs 1-13 of the sales screen S04F_HoaDonBan: choosing tables, ordering and the
''' amounts of the bill (issue 8).</summary>
Public Class HoaDonBanTests
    Public Sub New()
        SeedFloor()
    End Sub

    Private Shared Function OpenBill(ByVal maBan As String) As DataRow
        Dim dt = Db.Table("select * from S04T_HOADONBAN_INFO_tmp where MaKV = 'P7KV' and MaBan = @p0", maBan)
        Return If(dt.Rows.Count = 1, dt.Rows(0), Nothing)
    End Function

    <Fact>
    Public Sub Job01_ChoosingATableStartsOrLoadsItsBill()
        SeedOpenBill("P7_J1", "P7KV", "P7T2", "CF01")
        Setting("TinhTienGio", "1") : Setting("TinhGioKhiChonBan", "1")
        Ui.Run(Sub()
                   Dim f = Hdb()
                   Answers.Enqueue(DialogResult.Yes)
                   ClickTable(f, "P7T1")
                   Assert.Equal("Bạn có muốn tính giờ cho bàn vừa chọn?", String.Join(" | ", Messages))
                   Dim h = OpenBill("P7T1")
                   Assert.True(CBool(h("TinhGio")))
                   Assert.Equal(f.txtID1.aaText, h("ID1"))
                   ClickTable(f, "P7T2")
                   Assert.Equal("P7_J1", f.txtID1.aaText)
                   Assert.Equal("CF01", Items(f).Rows.Cast(Of DataRow).Single()("MaHang"))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Job02_QuickPickATableByItsCode()
        SeedOpenBill("P7_J2", "P7KV", "P7T2", "CF01")
        Ui.Run(Sub()
                   Dim f = Hdb()
                   Dim pick = Sub(code As String)
                                  Dim tb = f.txtChonBan.Controls.OfType(Of TextBox)().First()
                                  tb.Focus()
                                  tb.Text = code
                                  Press(f.txtChonBan, Keys.Enter)
                              End Sub
                   pick("P7T2")
                   Assert.Equal("P7_J2", f.txtID1.aaText)
                   Assert.Equal(1, Items(f).Rows.Count)
                   pick("P7T3")
                   Assert.Equal({"P7KV", "P7T3", 0}, {f.txtMaKV.aaText, f.txtMaBan.aaText, Items(f).Rows.Count})
                   AddDish(f, "NC01", 1)
                   NoMessages()
                   Assert.Equal("NC01", SavedItems(OpenBill("P7T3")("ID1")).Rows(0)("MaHang"))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Job03_ADishWithNoTableGoesToAFreeTableOrAsksForOne()
        Ui.Run(Sub()
                   Dim f = Hdb()
                   AddDish(f, "CF02", 1)
                   NoMessages()
                   Dim bills = Db.Table("select ID1 from S04T_HOADONBAN_INFO_tmp where MaKV = @p0 and MaBan = @p1", f.txtMaKV.aaText, f.txtMaBan.aaText)
                   Assert.Equal(f.txtID1.aaText, bills.Rows.Cast(Of DataRow).Single()("ID1"))
                   Assert.Equal("CF02", SavedItems(f.txtID1.aaText).Rows(0)("MaHang"))
                   Exec("delete from S04T_HOADONBAN_ITEM_tmp where ID1 = @p0", f.txtID1.aaText)
                   Exec("delete from S04T_HOADONBAN_INFO_tmp where ID1 = @p0", f.txtID1.aaText)
                   f.Close()
               End Sub)
        Setting("ChonBanMacDinh", "0")
        Ui.Run(Sub()
                   Dim f = Hdb()
                   AddDish(f, "CF02", 1)
                   Assert.Equal("Bạn chưa chọn bàn, nhấp chuột vào bàn để chọn!", String.Join(" | ", Messages))
                   Assert.Equal({"", "", 0}, {f.txtMaKV.aaText, f.txtMaBan.aaText, Items(f).Rows.Count})
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Job04_AddingADishByCodeSavesTheDraft()
        Ui.Run(Sub()
                   Dim f = Hdb()
                   ClickTable(f, "P7T1")
                   AddDish(f, "CF01", 2)
                   AddDish(f, "CF01", 1)
                   AddDish(f, "P7SET", 1)
                   NoMessages()
                   Dim h = OpenBill("P7T1")
                   Dim it = SavedItems(h("ID1"))
                   ' CF01 3 x 20,000 merged into one line; the set gave CF01 x1 (merged) and P7M1 x2 at 10% off.
                   Assert.Equal("CF01 4 20000 80000 0|P7M1 2 10000 18000 10", String.Join("|", it.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r("MaHang"), r("SoLuong"), r("GiaBan"), r("ThanhTien"), r("CK")))))
                   Assert.Equal(98000, CDbl(h("TongTien")))
                   Assert.Equal(0, CInt(h("TrangThai")))
                   Assert.Equal(Drawing.Color.Goldenrod, TableColor(f, "P7T1"))
                   f.Close()
               End Sub)
    End Sub

   Private Shared Sub PickDish(ByVal f As S04F_HoaDonBan, ByVal code As String)
        For r = f.gDish.Rows.Fixed To f.gDish.Rows.Count - 1
            If Not f.gDish.Rows(r).IsNode AndAlso CStr(f.gDish(r, "MaHang") & "") = code Then f.gDish.Row = r : Exit Sub
        Next
        Throw New Exception("no dish " & code)
    End Sub

    <Fact>
    Public Sub Job05_DoubleClickingADishInTheMenuAddsOne()
        Ui.Run(Sub()
                   Dim f = Hdb()
                   ClickTable(f, "P7T1")
                   PickDish(f, "CF02")
                   Raise(f.gDish, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                   Raise(f.gDish, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                   NoMessages()
                   Dim it = SavedItems(OpenBill("P7T1")("ID1"))
                   Assert.Equal({"CF02", "2", "50000"}, {it.Rows(0)("MaHang"), CStr(it.Rows(0)("SoLuong")), CStr(it.Rows(0)("ThanhTien"))})
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Job06_BrowsingTheMenuShowsPricesAndFoldsGroups()
        Ui.Run(Sub()
                   Dim f = Hdb()
                   PickDish(f, "CF02")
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
End Class
