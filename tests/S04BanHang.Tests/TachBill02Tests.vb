Imports S04_BanHang

''' <summary>The split-bill screen S04F_TachBill02, opened as the sales screen's "Tách Bill"
''' opens it, on bill P9_A of table P9KV/T1.</summary>
Public Class TachBill02Tests
    ''' <summary>
    ''' Each test builds its own fixture: bill P9_A on table T1 holds CF01×3, CF02×1 and NC01×1,
    ''' with NC01 already marked billed (TrangThai 2).
    ''' </summary>
    Public Sub New()
        SeedArea("P9KV", 99, "", "T1", "T2", "T3")
        SeedArea("P9KW", 99, "", "W1")
        SeedBill("P9_A", "P9KV", "T1", "CF01:3", "CF02:1", "NC01:1")
        Exec("update S04T_HOADONBAN_ITEM_tmp set TrangThai = 2 where ID1 = 'P9_A' and MaHang = 'NC01'")
        ' Removes any permission row left for user p9, so the denial the first test inserts
        ' applies only to that test and is never inserted twice.
        Exec("delete from sys_PhanQuyen where UserName = 'p9'")
    End Sub

    Private Shared Function TachBill(Optional ByVal user As String = "admin") As S04F_TachBill02
        Return Open(New S04F_TachBill02("P9_A", "P9_A", "P9KV", "T1", MdBanHang.obj, user, "v"))
    End Function

    Private Shared Function Lines(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid) As String
        ' Reads only data rows, skipping the fixed header rows, as "code:qty" pairs joined by
        ' spaces; an empty grid gives "".
        Return String.Join(" ", Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).Select(Function(r) g(r, "MaHang") & ":" & g(r, "SoLuong")))
    End Function

    <Fact>
    Public Sub PicksLinesForThePartialBillAndPutsThemBack()
        Ui.Run(Sub()
                   Dim f = TachBill()
                   ' Each btlLeft click moves one unit of the current left row: two clicks leave
                   ' CF01 at 1 on the left and 2 on the right, while the double-click on row 2
                   ' moves all of CF02.
                   f.btlLeft.PerformClick()
                   f.btlLeft.PerformClick()
                   f.gLeft.Row = 2
                   Raise(f.gLeft, "OnDoubleClick", EventArgs.Empty)
                   Assert.Equal("CF01:1 NC01:1", Lines(f.gLeft))
                   Assert.Equal("CF01:2 CF02:1", Lines(f.gRight))
                   ' The partial bill's total: two CF01 and one CF02 give 30000; sending one CF01
                   ' back lowers it to 20000, so each unit here counts 10000.
                   Assert.Equal("30000", f.txtTongTien.aaText)
                   f.gRight.Row = 1
                   f.btnRight.PerformClick()
                   Assert.Equal("CF01:2 NC01:1", Lines(f.gLeft))
                   Assert.Equal("20000", f.txtTongTien.aaText)
                   NoMessages()
                   f.Close()
                   ' A line already billed moves only with the right to print it again.
                   Exec("insert into sys_PhanQuyen (UserName, FormName, ControlName, ChoPhep) values ('p9', 'S04F_TachBill02', 'LnkChoPhepIn', 0)")
                   f = TachBill("p9")
                   ' Row 3 is NC01, already at status 2; with LnkChoPhepIn denied (ChoPhep 0) for
                   ' p9, the click leaves the right grid empty.
                   f.gLeft.Row = 3
                   f.btlLeft.PerformClick()
                   Assert.Equal("", Lines(f.gRight))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub PrintsAndRecordsThePartialBill()
        ClearPrinted()
        Ui.Run(Sub()
                   Dim f = TachBill()
                   Dim reload = ""
                   AddHandler f.aaReloadChungTu, Sub(a, kv, ban, tach) reload = String.Join(",", {a, kv, ban, tach})
                   ' Read before F9, this counter value is what the partial bill must receive as
                   ' ID2; afterwards the counter is checked to have moved past it.
                   Dim next2 = New sys_COUNTER.sys_cCounter(MdBanHang.obj).aaGetCounter("HDBanLe")
                   f.btlLeft.PerformClick()
                   f.gLeft.Row = 2
                   f.btlLeft.PerformClick()
                   f.btnF9.PerformClick()
                   NoMessages()
                   Assert.Equal(next2, f.txtID2.aaText)
                   Dim slip = Printed("MacDinh - rptPhieuTachBill02")
                   Assert.Contains("[Item]", slip)
                   Assert.Contains("P9_A | CF02 | CF02 |", slip)
                   ' NC01 never left the left grid, so the slip lists only the moved lines.
                   Assert.DoesNotContain("| NC01 |", slip)
                   Assert.Equal({next2, "2"}, Db.Table("select ID2, TrangThai from S04T_HOADONBAN_INFO_tmp where ID1 = 'P9_A'").Rows(0).ItemArray.Select(Function(v) CStr(v)))
                   ' Ordered by ID: the original CF01 row keeps its 2 units at status 0, NC01 is
                   ' unchanged, and the moved quantities come after as rows at status 2.
                   Assert.Equal("CF01:2:0 NC01:1:2 CF01:1:2 CF02:1:2", String.Join(" ", Db.Table("select MaHang, SoLuong, TrangThai from S04T_HOADONBAN_ITEM_tmp where ID1 = 'P9_A' order by ID").Rows.Cast(Of DataRow).Select(Function(r) String.Join(":", r.ItemArray))))
                   Assert.NotEqual(next2, New sys_COUNTER.sys_cCounter(MdBanHang.obj).aaGetCounter("HDBanLe"))
                   Assert.Equal("", Lines(f.gRight))
                   Assert.Equal(0, CDbl(f.txtTongTien.aaText))
                   f.Close()
                   ' Closing the screen raises aaReloadChungTu with the bill, area, table and
                   ' True.
                   Assert.Equal("P9_A,P9KV,T1,True", reload)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheTemplateOpensInTheDesignerWithThePartialBill()
        Ui.Run(Sub()
                   Dim f = TachBill()
                   f.btlLeft.PerformClick()
                   Dim shown As New List(Of String)
                   ' The designer dialog is answered after it shows: its list box lines are
                   ' recorded, then it is closed so the btnF2 click can return.
                   OnDialog(Sub(d)
                                   shown.AddRange(d.Controls.OfType(Of ListBox)().Single().Items.Cast(Of String)())
                                   d.Close()
                               End Sub)
                   f.btnF2.PerformClick()
                   Assert.Contains(shown, Function(s) s.EndsWith("rptPhieuTachBill02.frx"))
                   ' Besides the template path, the list names each data table with its columns,
                   ' here Item starting ID, ID1, MaHang.
                   Assert.Contains(shown, Function(s) s.StartsWith("  Item: ID, ID1, MaHang"))
                   NoMessages()
                   f.Close()
               End Sub)
    End Sub
End Class
