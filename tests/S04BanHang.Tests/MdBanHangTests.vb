Imports S04_BanHang

''' <summary>The data calls of MdBanHang against MariaDB, one T-SQL form the code uses each.</summary>
Public Class MdBanHangTests
    Public Sub New()
        UseModuleConnection()
        ClearBills("TKV1")
    End Sub

    <Fact>
    Public Sub DeleteSaleInvoice_RemovesOneBillAndLeavesTheOther()
        SeedOpenBill("T_DEL_1", "TKV1", "B1", "M1", "M2")
        SeedOpenBill("T_DEL_2", "TKV1", "B2", "M1")
        MdBanHang.DeleteSaleInvoice("T_DEL_1")
        Assert.Equal(0L, CLng(Scalar("select count(*) from S04T_HOADONBAN_ITEM_tmp where ID1 = 'T_DEL_1'")))
        Assert.Equal(0L, CLng(Scalar("select count(*) from S04T_HOADONBAN_INFO_tmp where ID1 = 'T_DEL_1'")))
        Assert.Equal(1L, CLng(Scalar("select count(*) from S04T_HOADONBAN_ITEM_tmp where ID1 = 'T_DEL_2'")))
        Assert.Equal(1L, CLng(Scalar("select count(*) from S04T_HOADONBAN_INFO_tmp where ID1 = 'T_DEL_2'")))
    End Sub

    <Fact>
    Public Sub LayThoiDiemVao_ReadsTheFirstHeaderThroughTop1()
        Exec("insert into S04T_HOADONBAN_INFO_tmp (ID1, MaKV, MaBan, NgayVao, GioVao, PhutVao) values ('T_TOP', 'TKV1', 'B3', '2026-12-01', 18, 45)")
        Dim ngay As Date, gio As Integer, phut As Integer
        MdBanHang.LayThoiDiemVao("T_TOP", ngay, gio, phut)
        Assert.Equal(New Date(2026, 12, 1), ngay.Date)
        Assert.Equal(18, gio)
        Assert.Equal(45, phut)
    End Sub

    <Fact>
    Public Sub TextSearch_AliasesAndIsnullWork()
        Exec("delete from S00T_Ban where MaKV = 'TKV1'")
        Exec("delete from S00T_KhuVuc where MaKV = 'TKV1'")
        Exec("insert into S00T_KhuVuc (MaKV, TenKV_V, STTu, SuDung) values ('TKV1', 'Khu thử', 99, 1)")
        Exec("insert into S00T_Ban (MaKV, MaBan) values ('TKV1', 'B9')")
        Dim dt = MdBanHang.GetCodeNameKhuBuc_Ban_TextSearch()
        Dim r = dt.Select("Code = 'B9' and Name = 'TKV1'")
        Assert.Single(r)
        Assert.Equal("Khu thử", r(0)("Field3"))
    End Sub

    <Fact>
    Public Sub UpdateTable_InsertsUpdatesDeletes_AndIdentCurrentNamesTheNewHeader()
        Dim o = MdBanHang.obj
        o.Add_NewCommand("select * from S04T_HOADONBAN_INFO_tmp where ID1 = 'nothing'", sys_ConData.sys_ConData.cmdType.text)
        Dim dt = o.ExecCommand_ReturnTable(o.Get_NewCommand)
        Dim r = dt.NewRow()
        r("ID1") = "T_UPD" : r("MaKV") = "TKV1" : r("MaBan") = "B4"
        dt.Rows.Add(r)
        o.BeginTransaction()
        o.Add_NewCommand("select * from S04T_HOADONBAN_INFO_tmp", sys_ConData.sys_ConData.cmdType.text)
        o.UpdateTable(o.Get_NewCommand, dt)
        o.Add_NewCommand("select IDENT_CURRENT('S04T_HOADONBAN_INFO_tmp')", sys_ConData.sys_ConData.cmdType.text)
        Dim id As Long = o.ExecCommand_Scalar(o.Get_NewCommand)
        o.CommitTransaction()
        Assert.Equal("T_UPD", Scalar("select ID1 from S04T_HOADONBAN_INFO_tmp where IDTuTang = @p0", id))

        o.Add_NewCommand("Select top 1 * from S04T_HOADONBAN_INFO_tmp where IDTuTang = @IDTuTang", sys_ConData.sys_ConData.cmdType.text)
        o.Add_MyParametersCommand("@IDTuTang", SqlDbType.BigInt, id)
        dt = o.ExecCommand_ReturnTable(o.Get_NewCommand)
        dt.Rows(0)("MaBan") = "B5"
        o.Add_NewCommand("select * from S04T_HOADONBAN_INFO_tmp", sys_ConData.sys_ConData.cmdType.text)
        o.UpdateTable(o.Get_NewCommand, dt)
        Assert.Equal("B5", Scalar("select MaBan from S04T_HOADONBAN_INFO_tmp where IDTuTang = @p0", id))

        dt.Rows(0).Delete()
        o.Add_NewCommand("select * from S04T_HOADONBAN_INFO_tmp", sys_ConData.sys_ConData.cmdType.text)
        o.UpdateTable(o.Get_NewCommand, dt)
        Assert.Equal(0L, CLng(Scalar("select count(*) from S04T_HOADONBAN_INFO_tmp where IDTuTang = @p0", id)))
    End Sub

    <Fact>
    Public Sub RollBack_UndoesTheCommandsOfTheTransaction_AndIsHarmlessWithoutOne()
        Dim o = MdBanHang.obj
        o.RollBackTransaction()
        SeedOpenBill("T_RB", "TKV1", "B6", "M1")
        o.BeginTransaction()
        o.Add_NewCommand("delete S04T_HOADONBAN_ITEM_tmp where ID1=@ID1", sys_ConData.sys_ConData.cmdType.text)
        o.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, "T_RB")
        o.ExecCommand_NoReturn(o.Get_NewCommand)
        o.RollBackTransaction()
        Assert.Equal(1L, CLng(Scalar("select count(*) from S04T_HOADONBAN_ITEM_tmp where ID1 = 'T_RB'")))
    End Sub
End Class
