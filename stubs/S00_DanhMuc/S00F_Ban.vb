' Replacement for S00_DanhMuc.S00F_Ban, the maker's tables screen, written for this project from its
' caller (Form1, Button13; the original library can't be had): keeps the tables S00T_Ban of each area.

Namespace S00_DanhMuc

    Public Class S00F_Ban
        Inherits Form

        Private ReadOnly luoi As LuoiDanhMuc

        Public Sub New()
            Text = "Bàn"
            Size = New Size(620, 420)
            Dim obj As New sys_ConData.sys_ConData()
            luoi = New LuoiDanhMuc(obj, "S00T_Ban")
            luoi.DatDanhSach("MaKV", obj.ExecQuery_ReturnTable("select MaKV as Ma, concat(MaKV, ' - ', TenKV_V) as Ten from S00T_KhuVuc order by STTu, MaKV"))
            luoi.TieuDe("MaKV") = "Khu vực"
            luoi.TieuDe("MaBan") = "Mã bàn"
            luoi.TieuDe("TenBan") = "Tên bàn"
            luoi.TieuDe("STTu") = "Thứ tự"
            luoi.TieuDe("SuDung") = "Sử dụng"
            Controls.Add(luoi)
            luoi.Nap()
        End Sub

    End Class

End Namespace
