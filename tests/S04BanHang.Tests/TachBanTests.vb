Imports S04_BanHang

''' <summary>The move/split screen S04F_TachBan, opened as the sales screen's "Tách bàn/Gộp bàn"
''' opens it, on the floor P9KV/P9KW.</summary>
Public Class TachBanTests
    ''' <summary>
    ''' Runs before each test and seeds the same floor as the sales tests. Each test then seeds its
    ''' own bills on it.
    ''' </summary>
    Public Sub New()
        SeedArea("P9KV", 99, "", "T1", "T2", "T3")
        SeedArea("P9KW", 99, "", "W1")
    End Sub

    ''' <summary>The screen on bill id1 of P9KV/ban, with the sales screen's arguments.</summary>
    Private Shared Function TachBan(ByVal id1 As String, ByVal ban As String) As S04F_TachBan
        ' Builds the discount table that S04F_TachBan takes as its first argument. It runs the
        ' procedure S07S_LayChietKhauHangHoa with an empty @MaKM through the module's shared
        ' connection. The order matters: create the command, add its parameters, then execute it.
        Dim o = MdBanHang.obj
        o.Add_NewCommand("S07S_LayChietKhauHangHoa", sys_ConData.sys_ConData.cmdType.proc)
        o.Add_MyParametersCommand("@MaKM", SqlDbType.NVarChar, "")
        Return Open(New S04F_TachBan(o.ExecCommand_ReturnTable(o.Get_NewCommand), o, New sg_Sercurity.sg_Sercurity(o, "admin", "v"), "P9KV", ban, id1, "admin", "v"))
    End Function

    ''' <summary>
    ''' Picks the area before the table, because cboMaBan02 lists the tables of the chosen area.
    ''' </summary>
    Private Shared Sub Target(ByVal f As S04F_TachBan, ByVal kv As String, ByVal ban As String)
        Pick(f.cboMaKV02, kv)
        Pick(f.cboMaBan02, ban)
    End Sub

    ''' <summary>
    ''' Lists the grid rows below the fixed header rows as "MaHang:SoLuong@GiaBan", joined by
    ''' spaces. An empty grid gives "".
    ''' </summary>
    Private Shared Function Lines(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid) As String
        Return String.Join(" ", Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).Select(Function(r) g(r, "MaHang") & ":" & g(r, "SoLuong") & "@" & g(r, "GiaBan")))
    End Function

    ''' <summary>The open bills of a table: "ID1 MaHang:SoLuong@GiaBan ..." one line per bill.</summary>
    Private Shared Function OpenBills(ByVal kv As String, ByVal ban As String) As String
        ' Returns one line per bill on the table, in IDTuTang order, with item lines in ID order.
        ' The left join keeps a bill header that has no items. An empty string means the table has
        ' no bill at all.
        Return String.Join(vbLf, Db.Table("select i.ID1, group_concat(concat(b.MaHang, ':', b.SoLuong, '@', b.GiaBan) order by b.ID separator ' ') from S04T_HOADONBAN_INFO_tmp i left join S04T_HOADONBAN_ITEM_tmp b on b.ID1 = i.ID1 where i.MaKV = @p0 and i.MaBan = @p1 group by i.ID1 order by i.IDTuTang", kv, ban).Rows.Cast(Of DataRow)().Select(Function(r) r(0) & " " & r(1)))
    End Function

    <Fact>
    Public Sub LoadsTheBillAndOffersTheTablesNotYetBilled()
        SeedBill("P9_A", "P9KV", "T1", "CF01:2", "CF02:1")
        SeedBill("P9_B", "P9KV", "T2", "NC01:1")
        ' P9_B is marked TrangThai 2, and the target list is expected to leave T2 out.
        Exec("update S04T_HOADONBAN_INFO_tmp set TrangThai = 2 where ID1 = 'P9_B'")
        SeedBill("P9_C", "P9KV", "T3", "MA01:1")
        Ui.Run(Sub()
                   Dim f = TachBan("P9_A", "T1")
                   Assert.Equal({"P9KV", "T1"}, {f.cboMaKV01.aaValueCode, f.txtMaBan.aaText})
                   Assert.Equal("CF01:2@10000 CF02:1@10000", Lines(f.gLeft))
                   Pick(f.cboMaKV02, "P9KV")
                   ' With P9KV picked, only T3 is offered. T1, the source table, is not listed,
                   ' and neither is T2.
                   Assert.Equal({"T3"}, f.cboMaBan02.aaDataSource.Rows.Cast(Of DataRow).Select(Function(r) r("Code")))
                   Pick(f.cboMaBan02, "T3")
                   Assert.Equal("MA01:1@10000", Lines(f.gRight))
                   NoMessages()
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub MovesOneUnitAtATime_RepricedForTheNewAreaWhenAsked()
        SeedBill("P9_A", "P9KV", "T1", "CF01:2", "CF02:1")
        Ui.Run(Sub()
                   Dim f = TachBan("P9_A", "T1")
                   Target(f, "P9KW", "W1")
                   ' Yes answers the question about repricing for the new area. It is asked on the
                   ' first cross-area move, and the check below finds it was the only message for
                   ' all three moves.
                   Answers.Enqueue(DialogResult.Yes)
                   f.btnLeft.PerformClick()
                   Assert.Equal("Bạn có muốn tính giá theo khu vực mới không?", Messages.Single())
                   ' One click moves one unit. CF01 drops from 2 to 1 on the left, and the moved
                   ' unit lands at P9KW's price of 20000.
                   Assert.Equal("CF01:1@10000 CF02:1@10000", Lines(f.gLeft))
                   Assert.Equal("CF01:1@20000", Lines(f.gRight))
                   f.btnLeft.PerformClick()
                   ' After the second click CF01 has left the left grid, so row 1 is now CF02. The
                   ' third click moves it at 25000. The totals are then 2×20000 = 40000 and
                   ' 1×25000 = 25000.
                   f.gLeft.Row = 1
                   f.btnLeft.PerformClick()
                   Assert.Equal("", Lines(f.gLeft))
                   Assert.Equal("CF01:2@20000 CF02:1@25000", Lines(f.gRight))
                   Assert.Equal({40000.0, 25000.0}, {CDbl(f.gRight(1, "ThanhTien")), CDbl(f.gRight(2, "ThanhTien"))})
                   Assert.Single(Messages)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub MovingAnHourlyBillToAnotherAreaBillsTheHoursSoFar()
        SeedBill("P9_A", "P9KV", "T1", "CF01:1")
        Dim t = Now.AddMinutes(-120)
        ' The bill is hourly (TinhGio = 1), with an entry time 120 minutes ago.
        Exec("update S04T_HOADONBAN_INFO_tmp set TinhGio = 1, NgayVao1 = @p0, GioVao1 = @p1, PhutVao1 = @p2 where ID1 = 'P9_A'", t.Date, t.Hour, t.Minute)
        Ui.Run(Sub()
                   Dim f = TachBan("P9_A", "T1")
                   ' For an hourly bill the one-unit button is hidden, so only whole moves are
                   ' possible.
                   Assert.False(f.btnLeft.Visible)
                   Target(f, "P9KW", "W1")
                   ' No keeps the old area's prices, so CF01 stays at 10000.
                   Answers.Enqueue(DialogResult.No)
                   f.btnAllLeft.PerformClick()
                   Dim g = f.gRight
                   Assert.Equal("CF01:1@10000", g(1, "MaHang") & ":" & g(1, "SoLuong") & "@" & g(1, "GiaBan"))
                   ' The hours so far become a TienGio2 line at P9KV's rate of 60000, tagged with
                   ' the old area. SoLuong is the elapsed hours, about 2, with a small margin for
                   ' time passing. ThanhTien must equal SoLuong×60000, for example 2.0 gives
                   ' 120000.
                   Assert.Equal({"TienGio2", "P9KV", "60000"}, {g(2, "MaHang"), g(2, "KhuVuc"), CStr(g(2, "GiaBan"))})
                   Assert.InRange(CDbl(g(2, "SoLuong")), 2.0, 2.05)
                   Assert.Equal(CDbl(g(2, "SoLuong")) * 60000, CDbl(g(2, "ThanhTien")), 0)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveMovesMergesOrSplitsTheBillAndLogsIt()
        SeedBill("P9_A", "P9KV", "T1", "CF01:2")
        SeedBill("P9_B", "P9KV", "T2", "CF02:1")
        SeedBill("P9_C", "P9KV", "T3", "NC01:1")
        ' P9_C has 10% off 10000, that is TienCK 1000 and TongTien 9000. After the merge the
        ' discount is expected to be recomputed on 20000, giving 2000 and 18000.
        Exec("update S04T_HOADONBAN_INFO_tmp set CK = 10, TienCK = 1000, TongTien = 9000 where ID1 = 'P9_C'")
        ' A customer return slip is seeded on P9_A at T1. It must follow the bill to P9KW/W1.
        Exec("insert into S04T_PhieuTraHangKH_INFO_tmp (ID1, ID2, MaKV, MaBan) values ('P9_A', 'P9_A', 'P9KV', 'T1')")
        Ui.Run(Sub()
                   ' Everything to the free table W1, at its prices: the bill moves with its return
                   ' slip, and its totals follow the new prices.
                   Dim f = TachBan("P9_A", "T1")
                   Dim reload = ""
                   ' Records the handler's arguments except tenKV. The expected "P9_A,,P9KW,W1"
                   ' means the bill keeps its ID, the second argument is empty, and the target
                   ' area and table follow.
                   AddHandler f.aaReloadChungTu, Sub(a, b, kv, tenKV, ban) reload = String.Join(",", {a, b, kv, ban})
                   Target(f, "P9KW", "W1")
                   Answers.Enqueue(DialogResult.Yes)
                   f.btnAllLeft.PerformClick()
                   ' F4 saves the move and hides the screen.
                   f.btnF4.PerformClick()
                   Assert.False(f.Visible)
                   Assert.Equal("P9_A,,P9KW,W1", reload)
                   Assert.Equal("P9_A CF01:2@20000", OpenBills("P9KW", "W1"))
                   Assert.Equal("", OpenBills("P9KV", "T1"))
                   ' The totals follow the new price: 2×20000 = 40000 for both TienHang and
                   ' TongTien.
                   Assert.Equal("40000|40000", String.Join("|", Db.Table("select TienHang, TongTien from S04T_HOADONBAN_INFO_tmp where ID1 = 'P9_A'").Rows(0).ItemArray))
                   Assert.Equal("P9KW W1", String.Join(" ", Db.Table("select MaKV, MaBan from S04T_PhieuTraHangKH_INFO_tmp where ID1 = 'P9_A'").Rows(0).ItemArray))
                   ' Everything from T2 onto T3's open bill (10% off): merged.
                   f = TachBan("P9_B", "T2")
                   Target(f, "P9KV", "T3")
                   ' No answer is queued, because this move stays inside P9KV.
                   f.btnAllLeft.PerformClick()
                   f.btnF4.PerformClick()
                   Assert.Equal("", OpenBills("P9KV", "T2"))
                   ' P9_B's line is appended to P9_C after NC01, and P9_B's table T2 is left with
                   ' no bill.
                   Assert.Equal("P9_C NC01:1@10000 CF02:1@10000", OpenBills("P9KV", "T3"))
                   Assert.Equal("20000|2000|18000", String.Join("|", Db.Table("select TienHang, TienCK, TongTien from S04T_HOADONBAN_INFO_tmp where ID1 = 'P9_C'").Rows(0).ItemArray))
                   ' One unit of T3 to the free T1: split into a new bill.
                   f = TachBan("P9_C", "T3")
                   Target(f, "P9KV", "T1")
                   ' One unit of NC01 goes to the free table T1. Part of a bill moved onto a free
                   ' table becomes a new bill.
                   f.btnLeft.PerformClick()
                   f.btnF4.PerformClick()
                   Assert.Equal("P9_C CF02:1@10000", OpenBills("P9KV", "T3"))
                   Dim split = OpenBills("P9KV", "T1")
                   ' The new bill's ID is "BL", six digits, an underscore and a number.
                   Assert.Matches("^BL\d{6}_\d+ NC01:1@10000$", split)
                   Assert.Single(Messages)
               End Sub)
        ' The log rows, in ID order, hold one row per save. Whole bill to a free table is
        ' ChuyenBan, onto an open bill is GopBan, and part to a free table is TachBan.
        Assert.Equal({"ChuyenBan T1>W1", "GopBan T2>T3", "TachBan T3>T1"}, Db.Table("select concat(Loai, ' ', MaBanCu, '>', MaBanMoi) from S04T_LogChuyenGopBan where KhuVucCu = 'P9KV' order by ID").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
    End Sub
End Class
