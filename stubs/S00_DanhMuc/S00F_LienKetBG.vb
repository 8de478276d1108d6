' Replacement for S00_DanhMuc.S00F_LienKetBG, the maker's price-list links screen, written for this
' project from its caller (Form1, Button15; the original library can't be had): keeps
' S00T_LienKetBangGia, which price list (MaBG) an area (MaKV) uses from TuGio:TuPhut to
' DenGio:DenPhut, as the procedure S00S_GetDonGia_HangHoa reads it (area '' is every area).

Namespace S00_DanhMuc

    Public Class S00F_LienKetBG
        Inherits Form

        Private ReadOnly luoi As LuoiDanhMuc

        Public Sub New()
            Text = "Liên kết bảng giá"
            Size = New Size(720, 420)
            Dim obj As New sys_ConData.sys_ConData()
            luoi = New LuoiDanhMuc(obj, "S00T_LienKetBangGia")
            luoi.DatDanhSach("MaKV", obj.ExecQuery_ReturnTable("select Ma, Ten from (select '' as Ma, '(Mọi khu vực)' as Ten, -1 as STTu union all select MaKV, concat(MaKV, ' - ', TenKV_V), STTu from S00T_KhuVuc) k order by STTu, Ma"))
            luoi.DatDanhSach("MaBG", obj.ExecQuery_ReturnTable("select MaBG as Ma, concat(MaBG, ' - ', TenBG_V) as Ten from S00T_DMBangGia order by STTu"))
            luoi.TieuDe("ID") = "ID"
            luoi.TieuDe("MaKV") = "Khu vực"
            luoi.TieuDe("MaBG") = "Bảng giá"
            luoi.TieuDe("TuGio") = "Từ giờ"
            luoi.TieuDe("TuPhut") = "Từ phút"
            luoi.TieuDe("DenGio") = "Đến giờ"
            luoi.TieuDe("DenPhut") = "Đến phút"
            Controls.Add(luoi)
            luoi.Nap()
        End Sub

    End Class

End Namespace
