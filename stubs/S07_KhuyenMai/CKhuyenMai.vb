' Replacement for S07_KhuyenMai.CKhuyenMai, the maker's promotions class, written for this project
' from its callers (the original library can't be had). It reads the promotion programs of
' S07T_ChuongTrinhKM and their kinds S07T_LoaiKM (src/db/01_schema.sql).

Namespace S07_KhuyenMai

    Public Class CKhuyenMai

        Private ReadOnly obj As sys_ConData.sys_ConData

        Public Sub New(ByVal obj As sys_ConData.sys_ConData)
            Me.obj = obj
        End Sub

        ''' <summary>The programs in use on the day of ngay (from NgayBD to the end of NgayKT; an
        ''' empty bound is open), by priority, with the columns of the screens' search dialog:
        ''' UuTien, ID1, ID2, TenKM, NgayBD, NgayKT, LoaiKMai (KMHoaDon/KMMaHang/KMTangHang),
        ''' TenLoaiKM.</summary>
        Public Function LayChuongTrinhKM(ByVal ngay As Date) As DataTable
            obj.Add_NewCommand("select k.UuTien, k.ID1, k.ID2, k.TenKM, k.NgayBD, k.NgayKT, k.LoaiKMai, l.TenLoaiKM_V as TenLoaiKM " &
                               "from S07T_ChuongTrinhKM k left join S07T_LoaiKM l on l.LoaiKMai = k.LoaiKMai " &
                               "where k.SuDung and (k.NgayBD is null or date(k.NgayBD) <= @Ngay) and (k.NgayKT is null or date(k.NgayKT) >= @Ngay) " &
                               "order by k.UuTien, k.ID1")
            obj.Add_MyParametersCommand("@Ngay", SqlDbType.DateTime, ngay.Date)
            Return obj.ExecCommand_ReturnTable(obj.Get_NewCommand())
        End Function

    End Class

End Namespace
