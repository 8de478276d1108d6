Imports S04_BanHang

''' <summary>The procedures and functions of src/db, each family through MdBanHang's wrapper.</summary>
Public Class DbLogicTests
    ''' <summary>
    ''' Rebuilds area TKV2 with tables V1 and V2, then drops its price-list links and hourly rates
    ''' so that each test adds only its own.
    ''' </summary>
    Public Sub New()
        SeedArea("TKV2", 50, "", "V1", "V2")
        Exec("delete from S00T_LienKetBangGia where MaKV = 'TKV2'")
        Exec("delete from S00T_GiaGio where MaKV = 'TKV2'")
    End Sub

    <Fact>
    Public Sub GetPrice_TakesTheLinkedListInsideItsHours_AndTheDefaultOutside()
        ' Each price list is a column of S00T_BangGia, so adding list BGTOI also adds a BGTOI
        ' column, and CF01's evening price is set there.
        Exec("insert ignore into S00T_DMBangGia (MaBG, TenBG_V) values ('BGTOI', 'Giá tối')")
        Exec("alter table S00T_BangGia add column if not exists BGTOI double not null default 0")
        Exec("update S00T_BangGia set BGTOI = 99000 where MaHang = 'CF01'")
        ' Links BGTOI to TKV2 from 17:00 up to 19:00.
        Exec("insert into S00T_LienKetBangGia (MaKV, MaBG, TuGio, TuPhut, DenGio, DenPhut) values ('TKV2', 'BGTOI', 17, 0, 19, 0)")
        Try
            ' At 18:30, inside the linked hours, the BGTOI price 99000 applies; at 20:00 CF01
            ' falls back to 20000.
            Assert.Equal(99000.0, CDbl(MdBanHang.GetPrice("CF01", "TKV2", 18, 30)))
            Assert.Equal(20000.0, CDbl(MdBanHang.GetPrice("CF01", "TKV2", 20, 0)))
        Finally
            Exec("delete from S00T_LienKetBangGia where MaKV = 'TKV2'")
            Exec("delete from S00T_DMBangGia where MaBG = 'BGTOI'")
            Exec("alter table S00T_BangGia drop column if exists BGTOI")
        End Try
    End Sub

    <Fact>
    Public Sub TinhTienGio_ChargesTheHoursAcrossMidnight()
        ' A single rate covering the whole day, from 0:00 to 24:00, at 60000 an hour.
        Exec("insert into S00T_GiaGio (MaKV, MaHang, TenGio, TuGio, TuPhut, DenGio, DenPhut, DonGia) values ('TKV2', 'TienGio', 'Cả ngày', 0, 0, 24, 0, 60000)")
        ' From 23:00 to 01:30 the next day is 2.5 hours, and 2.5 x 60000 gives 150000, summed over
        ' however many rows the split returns.
        Dim dt = MdBanHang.TinhTienGio("TKV2", "TienGio", New Date(2026, 12, 1), 23, 0, New Date(2026, 12, 2), 1, 30)
        Assert.Equal(2.5, dt.AsEnumerable().Sum(Function(r) CDbl(r("SoGio"))), 3)
        Assert.Equal(150000.0, dt.AsEnumerable().Sum(Function(r) CDbl(r("SoTien"))), 0)
        ' The first row's note begins with the start time.
        Assert.StartsWith("23:00->", CStr(dt.Rows(0)("GhiChu")))
    End Sub

    <Fact>
    Public Sub GetData_SaleInvoice_Temp_ReturnsTheTablesBill_AndDeletesAnEmptyDuplicateHeader()
        ' V1 gets two open headers: T_DUP_1 with two lines and T_DUP_2 with none. T_OTHER on V2
        ' must not leak into V1's result.
        SeedBill("T_DUP_1", "TKV2", "V1", "CF01", "CF02")
        SeedBill("T_DUP_2", "TKV2", "V1")
        SeedBill("T_OTHER", "TKV2", "V2", "CF01")
        Dim info As New DataTable, item As New DataTable, rInfo As New DataTable, rItem As New DataTable
        ' Fills the four tables passed in; only the bill header and its items are checked here.
        MdBanHang.GetData_SaleInvoice_Temp("V1", "TKV2", "v", info, item, rInfo, rItem)
        Assert.Single(info.Rows)
        Assert.Equal("T_DUP_1", info.Rows(0)("ID1"))
        Assert.Equal(2, item.Rows.Count)
        ' Besides being skipped, the empty duplicate header is deleted from the database.
        Assert.Equal(0L, CLng(Scalar("select count(*) from S04T_HOADONBAN_INFO_tmp where ID1 = 'T_DUP_2'")))
    End Sub

    <Fact>
    Public Sub CheckTableIsOrder_AndGetList_BanDaDat_SeeOnlyTablesWithAnOpenBill()
        SeedBill("T_ORD", "TKV2", "V1", "CF01")
        Assert.True(MdBanHang.CheckTableIsOrder("TKV2", "V1"))
        Assert.False(MdBanHang.CheckTableIsOrder("TKV2", "V2"))
        ' Filters to TKV2, since other areas may hold open bills of their own.
        Dim ds = MdBanHang.GetList_BanDaDat().Select("MaKV = 'TKV2'")
        Assert.Single(ds)
        Assert.Equal("V1", ds(0)("MaBan"))
    End Sub

    <Fact>
    Public Sub Getdata_Report_Type0_TotalsAreTheBills()
        SeedBill("T_REP", "TKV2", "V1", "CF01", "CF02")
        ' Overwrites the header totals so that report type 0 is shown to read the header, not the
        ' line sums.
        Exec("update S04T_HOADONBAN_INFO_tmp set TienHang = 20000, TienCK = 2000, TienThue = 1800, TongTien = 19800 where ID1 = 'T_REP'")
        Dim dt As New DataTable
        MdBanHang.Getdata_Report(dt, "T_REP", "v", 0)
        Assert.Equal(20000.0, CDbl(dt.Rows(0)("TotalAmount")))
        Assert.Equal(2000.0, CDbl(dt.Rows(0)("DiscAmount")))
        Assert.Equal(19800.0, CDbl(dt.Rows(0)("TotalPayment")))
        Dim lines As New DataTable
        MdBanHang.Getdata_Report(lines, "T_REP", "v", 1)
        ' Type 1 returns the lines: two items at 10,000 each, summing to 20000.
        Assert.Equal(20000.0, lines.AsEnumerable().Sum(Function(r) CDbl(r("Amount"))))
    End Sub

    <Fact>
    Public Sub GhiLogChuyenGopBan_WritesItsRow()
        ' Removes any row left from an earlier run so that Single holds.
        Exec("delete from S04T_LogChuyenGopBan where ID1 = 'T_LOG'")
        ' The fifth argument lands in MaBanMoi and the last in Loai.
        MdBanHang.GhiLogChuyenGopBan("T_LOG", "HD9", "V1", "TKV2", "V2", "TKV2", "ChuyenBan")
        Dim dt = Table("select * from S04T_LogChuyenGopBan where ID1 = 'T_LOG'")
        Assert.Single(dt.Rows)
        Assert.Equal("V2", dt.Rows(0)("MaBanMoi"))
        Assert.Equal("ChuyenBan", dt.Rows(0)("Loai"))
    End Sub
End Class
