' Replacement for S00_DanhMuc.S00F_KhuVuc, the maker's areas screen, written for this project from
' its caller (Form1, Button12; the original library can't be had): keeps the areas S00T_KhuVuc.

Namespace S00_DanhMuc

    Public Class S00F_KhuVuc
        Inherits Form

        Private ReadOnly luoi As New LuoiDanhMuc(New sys_ConData.sys_ConData(), "S00T_KhuVuc")

        Public Sub New()
            Text = "Khu vực"
            Size = New Size(720, 420)
            luoi.TieuDe("MaKV") = "Mã khu vực"
            luoi.TieuDe("TenKV_V") = "Tên khu vực"
            luoi.TieuDe("TenKV_E") = "Tên tiếng Anh"
            luoi.TieuDe("STTu") = "Thứ tự"
            luoi.TieuDe("SuDung") = "Sử dụng"
            luoi.TieuDe("MayIn") = "Máy in phiếu"
            Controls.Add(luoi)
            luoi.Nap()
        End Sub

    End Class

End Namespace
