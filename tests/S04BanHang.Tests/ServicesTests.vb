Imports S04_BanHang
Imports S04BanHang.Tests.P6

''' <summary>The rules of the replacement services the jobs rest on, each through the screen code
''' that calls the service.</summary>
Public Class ServicesTests
    Public Sub New()
        SeedP6Area()
        Exec("delete from sys_PhanQuyen where UserName = 'p6user'")
    End Sub

    ''' <summary>S04F_HoaDonBan.3.vb:126/133: a loaded bill's header shows in the controls named
    ''' after its columns, edits go back into the row at the next draft save, and a control tagged
    ''' "N" is left out both ways.</summary>
    <Fact>
    Public Sub HeaderRow_RoundTripsThroughTheControls_ExceptATaggedOne()
        SeedP6Bill("P6_RT", "P6B1", "GhiChu = @p0, SoKhachHang = 4", "Ghi chú cũ")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   f.txtSoKhachHang.Tag = "N"
                   f.txtSoKhachHang.aaText = "7"
                   PickTable(f, "P6B1")
                   Assert.Equal("P6_RT", f.txtID1.aaText)
                   Assert.Equal("Ghi chú cũ", f.txtGhiChu.aaText)
                   Assert.Equal("7", f.txtSoKhachHang.aaText)
                   f.txtGhiChu.aaText = "Ghi chú mới"
                   f.txtSoKhachHang.aaText = "9"
                   CallPrivate(f, "lnkLuuThongTin_LinkClicked", f.lnkLuuThongTin, Nothing)
                   f.Close()
               End Sub)
        Dim r = Table("select GhiChu, SoKhachHang from S04T_HOADONBAN_INFO_tmp where ID1 = 'P6_RT'").Rows(0)
        Assert.Equal("Ghi chú mới", r("GhiChu"))
        Assert.Equal(4, CInt(r("SoKhachHang")))
    End Sub

    ''' <summary>The menu grid's layout is saved when the screen closes and applied when it opens
    ''' again (S04F_HoaDonBan02.2.vb:480, S04F_HoaDonBan.2.vb:285).</summary>
    <Fact>
    Public Sub GridLayout_SavedOnClose_IsAppliedOnReopen()
        Exec("delete from sys_DinhDangLuoi where MaLuoi = 'S04F_HoaDonBan.gDish'")
        Try
            Ui.Run(Sub()
                       Dim f = Open(New S04F_HoaDonBan())
                       f.gDish.Cols("TenHang").Width = 211
                       f.gDish.Cols("DVT").Visible = False
                       f.Close()
                       f = Open(New S04F_HoaDonBan())
                       Assert.Equal(211, f.gDish.Cols("TenHang").Width)
                       Assert.False(f.gDish.Cols("DVT").Visible)
                       f.Close()
                   End Sub)
        Finally
            Exec("delete from sys_DinhDangLuoi where MaLuoi = 'S04F_HoaDonBan.gDish'")
        End Try
    End Sub

    ''' <summary>The invoice number a new bill shows is not taken by draft saves; printing the bill
    ''' takes it, and the next new bill shows the number after it.</summary>
    <Fact>
    Public Sub InvoiceNumber_AdvancesOnlyWhenTheBillIsPrinted()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   PickTable(f, "P6B2")
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   Dim shown = f.txtID2.aaText
                   AddDish(f, "CF01", 1)
                   PickTable(f, "P6B3")
                   Assert.Equal(shown, f.txtID2.aaText)
                   PickTable(f, "P6B2")
                   f.btnF9.PerformClick()
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   PickTable(f, "P6B4")
                   Dim n = shown.Length - 4
                   Assert.Equal(shown.Substring(0, n) & (CInt(shown.Substring(n)) + 1).ToString("0000"), f.txtID2.aaText)
                   f.Close()
               End Sub)
        Assert.Equal(2, CInt(Scalar("select TrangThai from S04T_HOADONBAN_INFO_tmp where MaBan = 'P6B2' and MaKV = 'P6KV'")))
    End Sub

    ''' <summary>A login whose rights table withholds LnkSuaCKSauKhiInHD finds that flag disabled,
    ''' so the discount boxes of a printed bill are locked for it and open for admin.</summary>
    <Fact>
    Public Sub LoginWithoutARight_FindsItsControlDisabled()
        SeedP6Bill("P6_QU", "P6B1", "TrangThai = 2")
        Exec("insert into sys_PhanQuyen (UserName, FormName, ControlName, ChoPhep) values ('p6user', 'S04F_HoaDonBan', 'LnkSuaCKSauKhiInHD', 0)")
        For Each user In {"admin", "p6user"}
            Ui.Run(Sub()
                       Dim o As New sys_ConData.sys_ConData()
                       Dim f = Open(New S04F_HoaDonBan(o, New sg_Sercurity.sg_Sercurity(o, user, "v"), user, "v"))
                       PickTable(f, "P6B1")
                       Assert.Equal(user = "admin", f.LnkSuaCKSauKhiInHD.Enabled)
                       Assert.Equal(user = "admin", f.txtCK.Enabled)
                       f.Close()
                   End Sub)
        Next
    End Sub

    ''' <summary>S04F_HoaDonBan.11.vb:334: the payment slip carries the total in Vietnamese words.</summary>
    <Fact>
    Public Sub PaymentSlip_PrintsTheTotalInWords()
        SeedP6Bill("P6_CH", "P6B1", "")
        Exec("update S04T_HOADONBAN_ITEM_tmp set SoLuong = 3, GiaBan = 415000, TienHang = 1245000, ThanhTien = 1245000 where ID1 = 'P6_CH'")
        ClearPrinted()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   PickTable(f, "P6B1")
                   f.btnF9.PerformClick()
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   f.Close()
               End Sub)
        Assert.Contains("Một triệu hai trăm bốn mươi lăm nghìn đồng", Printed("P6MayIn - " & "rptPhieuThanhToan"))
    End Sub
End Class
