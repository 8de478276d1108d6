' Replacement for S00_DanhMuc.S00F_KhachHang, the maker's customers screen, written for this project
' from its callers (the customer combo's add-new link, S04F_HoaDonBan.10 and S04F_HoaDonBan03.16; the
' original library can't be had): keeps the customers S00T_KhachHang and raises aaRefreshKhachHang
' after each save so that the caller reloads its list.

Namespace S00_DanhMuc

    Public Class S00F_KhachHang
        Inherits Form

        Public Event aaRefreshKhachHang()

        Private WithEvents luoi As LuoiDanhMuc
        Private ReadOnly sec As sg_Sercurity.sg_Sercurity
        Private ReadOnly lang As String

        ''' <summary>type is the kind of partner; the callers open "KH", the customers.</summary>
        Public Sub New(ByVal obj As sys_ConData.sys_ConData, ByVal sec As sg_Sercurity.sg_Sercurity, ByVal lang As String, ByVal user As String, ByVal type As String)
            Me.sec = sec
            Me.lang = lang
            Name = "S00F_KhachHang"
            Text = "Khách hàng"
            Size = New Size(760, 420)
            luoi = New LuoiDanhMuc(obj, "S00T_KhachHang")
            luoi.TieuDe("MaKH") = "Mã khách hàng"
            luoi.TieuDe("TenKH") = "Tên khách hàng"
            luoi.TieuDe("DiaChi") = "Địa chỉ"
            luoi.TieuDe("DienThoai") = "Điện thoại"
            luoi.TieuDe("MaSoThue") = "Mã số thuế"
            luoi.TieuDe("SuDung") = "Sử dụng"
            Controls.Add(luoi)
            luoi.Nap()
        End Sub

        Private Sub S00F_KhachHang_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            If sec Is Nothing Then Exit Sub
            sec.aaSet_Control(Me, lang)
            sec.aaSetPermission(Me)
        End Sub

        Private Sub luoi_DaLuu(ByVal thayDoi As DataTable) Handles luoi.DaLuu
            RaiseEvent aaRefreshKhachHang()
        End Sub

    End Class

End Namespace
