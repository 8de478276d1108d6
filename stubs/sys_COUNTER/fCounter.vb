' Replacement for sys_COUNTER.fCounter, the maker's document-counters screen, written for this project
' from its caller (Form1, Button11; the original library can't be had): view and change the counters
' table sys_Counter that sys_COUNTER.sys_cCounter numbers the documents from.

Namespace sys_COUNTER

    Public Class fCounter
        Inherits Form

        Private ReadOnly luoi As New S00_DanhMuc.LuoiDanhMuc(New sys_ConData.sys_ConData(), "sys_Counter")

        Public Sub New()
            Text = "Bộ đếm chứng từ"
            Size = New Size(900, 320)
            luoi.TieuDe("LoaiCT") = "Loại chứng từ"
            luoi.TieuDe("TenLoaiCT") = "Tên loại chứng từ"
            luoi.TieuDe("TienTo") = "Tiền tố"
            luoi.TieuDe("DoDai") = "Số chữ số"
            luoi.TieuDe("SoCuoi") = "Số cuối"
            luoi.TieuDe("TheoNgay") = "Theo ngày"
            luoi.TieuDe("NgayCuoi") = "Ngày của số cuối"
            luoi.TieuDe("TienToDVCS") = "Tiền tố mã phiếu"
            luoi.TieuDe("DoDaiDVCS") = "Số chữ số mã phiếu"
            luoi.TieuDe("SoCuoiDVCS") = "Số cuối mã phiếu"
            Controls.Add(luoi)
            luoi.Nap()
        End Sub

    End Class

End Namespace
