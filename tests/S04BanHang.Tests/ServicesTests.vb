Imports S04_BanHang

''' <summary>The rules of the replacement services the jobs rest on, each through the screen code
''' that calls the service.</summary>
Public Class ServicesTests
    Public Sub New()
        SeedArea("P6KV", 96, "P6MayIn", "P6B1", "P6B2", "P6B3", "P6B4")
        Exec("delete from sys_PhanQuyen where UserName = 'p6user'")
    End Sub

    ''' <summary>S04F_HoaDonBan.BillData.vb:126/133: a loaded bill's header shows in the controls named
    ''' after its columns, and edits go back into the row at the next draft save.</summary>
    <Fact>
    Public Sub HeaderRow_RoundTripsThroughTheControls()
        SeedBill("P6_RT", "P6KV", "P6B1", "CF01")
        Exec("update S04T_HOADONBAN_INFO_tmp set GhiChu = @p1, SoKhachHang = 4 where ID1 = @p0", "P6_RT", "Ghi chú cũ")
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   TypeIn(f.txtChonBan, "P6B1")
                   Assert.Equal("P6_RT", f.txtID1.aaText)
                   Assert.Equal("Ghi chú cũ", f.txtGhiChu.aaText)
                   Assert.Equal("4", f.txtSoKhachHang.aaText)
                   f.txtGhiChu.aaText = "Ghi chú mới"
                   f.txtSoKhachHang.aaText = "9"
                   Click(f.lnkLuuThongTin)
                   f.Close()
               End Sub)
        Dim r = Table("select GhiChu, SoKhachHang from S04T_HOADONBAN_INFO_tmp where ID1 = 'P6_RT'").Rows(0)
        Assert.Equal("Ghi chú mới", r("GhiChu"))
        Assert.Equal(9, CInt(r("SoKhachHang")))
    End Sub

    ''' <summary>The invoice number a new bill shows is not taken by draft saves; printing the bill
    ''' takes it, and the next new bill shows the number after it.</summary>
    <Fact>
    Public Sub InvoiceNumber_AdvancesOnlyWhenTheBillIsPrinted()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   TypeIn(f.txtChonBan, "P6B2")
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   Dim shown = f.txtID2.aaText
                   AddDish(f, "CF01", 1)
                   TypeIn(f.txtChonBan, "P6B3")
                   Assert.Equal(shown, f.txtID2.aaText)
                   TypeIn(f.txtChonBan, "P6B2")
                   f.btnF9.PerformClick()
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   TypeIn(f.txtChonBan, "P6B4")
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
        SeedBill("P6_QU", "P6KV", "P6B1", "CF01")
        Exec("update S04T_HOADONBAN_INFO_tmp set TrangThai = 2 where ID1 = @p0", "P6_QU")
        Exec("insert into sys_PhanQuyen (UserName, FormName, ControlName, ChoPhep) values ('p6user', 'S04F_HoaDonBan', 'LnkSuaCKSauKhiInHD', 0)")
        For Each user In {"admin", "p6user"}
            Ui.Run(Sub()
                       Dim o As New sys_ConData.sys_ConData()
                       Dim f = Open(New S04F_HoaDonBan(o, New sg_Sercurity.sg_Sercurity(o, user, "v"), user, "v"))
                       TypeIn(f.txtChonBan, "P6B1")
                       Assert.Equal(user = "admin", f.LnkSuaCKSauKhiInHD.Enabled)
                       Assert.Equal(user = "admin", f.txtCK.Enabled)
                       f.Close()
                   End Sub)
        Next
    End Sub

    ''' <summary>S04F_HoaDonBan.Printing.vb:336: the payment slip carries the total in Vietnamese words.</summary>
    <Fact>
    Public Sub PaymentSlip_PrintsTheTotalInWords()
        SeedBill("P6_CH", "P6KV", "P6B1", "CF01")
        Exec("update S04T_HOADONBAN_ITEM_tmp set SoLuong = 3, GiaBan = 415000, TienHang = 1245000, ThanhTien = 1245000 where ID1 = 'P6_CH'")
        ClearPrinted()
        Ui.Run(Sub()
                   Dim f = Open(New S04F_HoaDonBan())
                   TypeIn(f.txtChonBan, "P6B1")
                   f.btnF9.PerformClick()
                   Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
                   f.Close()
               End Sub)
        Assert.Contains("Một triệu hai trăm bốn mươi lăm nghìn đồng", Printed("P6MayIn - " & "rptPhieuThanhToan"))
    End Sub
End Class
