Imports S04_BanHang

''' <summary>The data calls of MdBanHang against MariaDB, one T-SQL form the code uses each.</summary>
Public Class MdBanHangTests
    Public Sub New()
        ' Runs before each test. It seeds area TKV1 with table B9, the row the text-search test
        ' looks up.
        SeedArea("TKV1", 99, "", "B9")
    End Sub

    <Fact>
    Public Sub DeleteSaleInvoice_RemovesOneBillAndLeavesTheOther()
        ' Both bills are in one area, and the first has two item lines. Deleting T_DEL_1 must
        ' clear its header and both item rows, while T_DEL_2 keeps its one header and one item.
        SeedBill("T_DEL_1", "TKV1", "B1", "M1", "M2")
        SeedBill("T_DEL_2", "TKV1", "B2", "M1")
        MdBanHang.DeleteSaleInvoice("T_DEL_1")
        Assert.Equal(0L, CLng(Scalar("select count(*) from S04T_HOADONBAN_ITEM_tmp where ID1 = 'T_DEL_1'")))
        Assert.Equal(0L, CLng(Scalar("select count(*) from S04T_HOADONBAN_INFO_tmp where ID1 = 'T_DEL_1'")))
        Assert.Equal(1L, CLng(Scalar("select count(*) from S04T_HOADONBAN_ITEM_tmp where ID1 = 'T_DEL_2'")))
        Assert.Equal(1L, CLng(Scalar("select count(*) from S04T_HOADONBAN_INFO_tmp where ID1 = 'T_DEL_2'")))
    End Sub

    <Fact>
    Public Sub LayThoiDiemVao_ReadsTheFirstHeaderThroughTop1()
        ' The header stores the day, hour and minute in separate columns. LayThoiDiemVao hands
        ' them back through its three ByRef arguments.
        Exec("insert into S04T_HOADONBAN_INFO_tmp (ID1, MaKV, MaBan, NgayVao, GioVao, PhutVao) values ('T_TOP', 'TKV1', 'B3', '2026-12-01', 18, 45)")
        Dim ngay As Date, gio As Integer, phut As Integer
        MdBanHang.LayThoiDiemVao("T_TOP", ngay, gio, phut)
        ' .Date compares only the day, whatever time part the date column comes back with.
        Assert.Equal(New Date(2026, 12, 1), ngay.Date)
        Assert.Equal(18, gio)
        Assert.Equal(45, phut)
    End Sub

    <Fact>
    Public Sub TextSearch_AliasesAndIsnullWork()
        Dim dt = MdBanHang.GetCodeNameKhuBuc_Ban_TextSearch()
        ' This is a DataTable filter, not SQL: the row whose Code is the table B9 and whose Name
        ' is its area TKV1. The next check expects the area code again in Field3.
        Dim r = dt.Select("Code = 'B9' and Name = 'TKV1'")
        Assert.Single(r)
        Assert.Equal("TKV1", r(0)("Field3"))
    End Sub
End Class
