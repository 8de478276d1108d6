Imports S04_BanHang

''' <summary>The end-of-shift screen S04F_KetChuyenCaLamViec, opened from the sales screen's
''' "Kết ca".</summary>
Public Class KetChuyenTests
    ''' <summary>
    ''' Runs before each test. It seeds area P9KV with tables T1 to T3 and area P9KW with W1, then
    ''' an open bill on T1 (P9_A) and one on T2 (P9_B).
    ''' </summary>
    Public Sub New()
        SeedArea("P9KV", 99, "", "T1", "T2", "T3")
        SeedArea("P9KW", 99, "", "W1")
        SeedBill("P9_A", "P9KV", "T1", "CF01:1")
        SeedBill("P9_B", "P9KV", "T2", "CF01:1")
        ' P9_B gets cashier NV03, not the NV01 the dialog shows as the current shift. The final
        ' check can then show that only P9_A passes to NV02 while P9_B keeps NV03.
        Exec("update S04T_HOADONBAN_INFO_tmp set MaNVLap = 'NV03' where ID1 = 'P9_B'")
    End Sub

    <Fact>
    Public Sub HandsTheCashiersOpenBillsToTheNextShiftAndClosesTheSalesScreen()
        Ui.Run(Sub()
                   Dim hdb = Open(New S04F_HoaDonBan())
                   Dim current = ""
                   ' This handler runs when btnKetCa opens the end-of-shift dialog. Yes is queued
                   ' before the transfer click so the confirmation question finds its answer. The
                   ' asserts below run after the dialog has closed.
                   OnDialog(Sub(d)
                                   Dim k = CType(d, S04F_KetChuyenCaLamViec)
                                   current = k.cboCaLamViecHienTai.aaValueCode
                                   Pick(k.cboCaLamViecTiepTheo, "NV02")
                                   Answers.Enqueue(DialogResult.Yes)
                                   k.btnKetChuyenCaLamViec.PerformClick()
                               End Sub)
                   hdb.btnKetCa.PerformClick()
                   Assert.Equal("NV01", current)
                   Assert.Equal({"BẠN CÓ CHẮC MUỐN KẾT THÚC CA LÀM VIỆC ?", "KẾT CHUYỂN THÀNH CÔNG !"}, Messages)
                   Assert.False(hdb.Visible)
               End Sub)
        ' This runs after Ui.Run has returned, so it reads what the transfer wrote.
        Assert.Equal("P9_A NV02|P9_B NV03", String.Join("|", Db.Table("select concat(ID1, ' ', MaNVLap) from S04T_HOADONBAN_INFO_tmp where MaKV = 'P9KV' order by ID1").Rows.Cast(Of DataRow).Select(Function(r) r(0))))
    End Sub
End Class
