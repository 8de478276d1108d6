''' <summary>
''' List of the saved retail invoices (SiLe = 1) that match the criteria of the filter dialog
''' S04F_DKL_HoaDonBanLe; the chosen one opens in S04F_ChiTietHoaDonBan (view, void, reprint).
''' S04F_BK_HoaDonBanSi is the same list for wholesale invoices.
''' </summary>
Public Class S04F_BK_HoaDonBanLe
    Dim WithEvents frmDKL As S04F_DKL_HoaDonBanLe

    Public Sub New()
        InitializeComponent()
        obj = New sys_ConData.sys_ConData
        sec = New sg_Sercurity.sg_Sercurity(obj, strUser, lg)
    End Sub

    Private Sub S04F_BK_HoaDonBanLe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sec.aaSet_Control(Me, lg)
            sec.aaSetPermission(Me) 'Phân quyền
            TimKiem()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub

    ' Opens the filter dialog; the list is filled by its aaEventFinding when it closes.
    Protected Overridable Sub TimKiem()
        frmDKL = New S04F_DKL_HoaDonBanLe(obj, sec, lg)
        frmDKL.ShowDialog()
        frmDKL = Nothing
    End Sub

    ' The dialog raises this on every close; bFind = 0 only when the user accepted (Nhận).
    Private Sub frmDKL_aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, ByVal SoSerial As String, _
                            ByVal SoHoaDon As String, ByVal SoPhieu As String, ByVal NVLapPhieu As String, _
                            ByVal NVKinhDoanh As String, _
                            ByVal MaHang As String, ByVal KhoHang As String, ByVal bFind As Integer, ByVal DienThoai As String, ByVal TenKH As String, ByVal MaKH As String) Handles frmDKL.aaEventFinding
        If bFind <> 0 Then Exit Sub
        LoadList(g, True, TuNgay, DenNgay, SoSerial, SoHoaDon, SoPhieu, NVLapPhieu, NVKinhDoanh, MaHang, KhoHang, DienThoai, TenKH, MaKH)
    End Sub

    ''' <summary>
    ''' Shows in grd the saved invoices of one kind (SiLe True retail, False wholesale) dated
    ''' TuNgay to DenNgay (whole days) that match every other criterion given: a blank one matches
    ''' all. Serial, numbers, phone and customer name match a part; codes match whole; the item and
    ''' the warehouse match any line of the invoice. Also used by S04F_BK_HoaDonBanSi.
    ''' </summary>
    Friend Shared Sub LoadList(ByVal grd As sg_Controls.sg_Grid, ByVal SiLe As Boolean, ByVal TuNgay As Date, ByVal DenNgay As Date, _
                               ByVal SoSerial As String, ByVal SoHoaDon As String, ByVal SoPhieu As String, ByVal NVLapPhieu As String, _
                               ByVal NVKinhDoanh As String, ByVal MaHang As String, ByVal KhoHang As String, _
                               ByVal DienThoai As String, ByVal TenKH As String, ByVal MaKH As String)
        obj.Add_NewCommand("select i.ID1, i.ID2, i.SoSeri, i.SoHoaDon, i.NgayLap, i.MaKH, k.TenKH, i.DienThoai, i.MaNVLap, i.MaNVKD, i.TongTien, i.Huy" _
            & " from S04T_HOADONBAN_INFO i left join S00T_KhachHang k on k.MaKH = i.MaKH" _
            & " where i.SiLe = @SiLe and date(i.NgayLap) between date(@TuNgay) and date(@DenNgay)" _
            & " and (@SoSeri = '' or i.SoSeri like concat('%', @SoSeri, '%'))" _
            & " and (@SoHoaDon = '' or i.SoHoaDon like concat('%', @SoHoaDon, '%'))" _
            & " and (@SoPhieu = '' or i.ID2 like concat('%', @SoPhieu, '%'))" _
            & " and (@MaNVLap = '' or i.MaNVLap = @MaNVLap) and (@MaNVKD = '' or i.MaNVKD = @MaNVKD)" _
            & " and (@MaHang = '' or exists (select 1 from S04T_HOADONBAN_ITEM t where t.ID1 = i.ID1 and t.MaHang = @MaHang))" _
            & " and (@MaKho = '' or exists (select 1 from S04T_HOADONBAN_ITEM t where t.ID1 = i.ID1 and t.MaKho = @MaKho))" _
            & " and (@DienThoai = '' or i.DienThoai like concat('%', @DienThoai, '%') or k.DienThoai like concat('%', @DienThoai, '%'))" _
            & " and (@TenKH = '' or k.TenKH like concat('%', @TenKH, '%')) and (@MaKH = '' or i.MaKH = @MaKH)" _
            & " order by i.NgayLap, i.IDTuTang", sys_ConData.sys_ConData.cmdType.text)
        obj.Add_MyParametersCommand("@SiLe", SqlDbType.Bit, SiLe)
        obj.Add_MyParametersCommand("@TuNgay", SqlDbType.DateTime, TuNgay)
        obj.Add_MyParametersCommand("@DenNgay", SqlDbType.DateTime, DenNgay)
        obj.Add_MyParametersCommand("@SoSeri", SqlDbType.NVarChar, Trim(SoSerial))
        obj.Add_MyParametersCommand("@SoHoaDon", SqlDbType.NVarChar, Trim(SoHoaDon))
        obj.Add_MyParametersCommand("@SoPhieu", SqlDbType.NVarChar, Trim(SoPhieu))
        obj.Add_MyParametersCommand("@MaNVLap", SqlDbType.NVarChar, Trim(NVLapPhieu))
        obj.Add_MyParametersCommand("@MaNVKD", SqlDbType.NVarChar, Trim(NVKinhDoanh))
        obj.Add_MyParametersCommand("@MaHang", SqlDbType.NVarChar, Trim(MaHang))
        obj.Add_MyParametersCommand("@MaKho", SqlDbType.NVarChar, Trim(KhoHang))
        obj.Add_MyParametersCommand("@DienThoai", SqlDbType.NVarChar, Trim(DienThoai))
        obj.Add_MyParametersCommand("@TenKH", SqlDbType.NVarChar, Trim(TenKH))
        obj.Add_MyParametersCommand("@MaKH", SqlDbType.NVarChar, Trim(MaKH))
        grd.DataSource = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        Dim captions() As String = {"Số HĐ (ID)", "Số phiếu", "Số serial", "Số hóa đơn", "Ngày lập", "Mã KH", "Tên khách hàng", _
                                    "Điện thoại", "NV lập phiếu", "NV kinh doanh", "Tổng tiền", "Hủy"}
        For i As Integer = 0 To captions.Length - 1
            grd.Cols(grd.Cols.Fixed + i).Caption = captions(i)
        Next
        grd.Cols("NgayLap").Format = FormatDate
        grd.Cols("TongTien").Format = FormatNumExcel
    End Sub

    Protected Overridable Sub Xem()
        If g.Row < g.Rows.Fixed Then Exit Sub
        Dim frm As New S04F_ChiTietHoaDonBan(CStr(g(g.Row, "ID1")), obj, sec, lg, strUser)
        frm.Show()
    End Sub

    Private Sub btnF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF3.Click
        TimKiem()
    End Sub

    Private Sub btnF6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF6.Click
        Xem()
    End Sub

    Private Sub g_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles g.DoubleClick
        Xem()
    End Sub

    Private Sub S04F_BK_HoaDonBanLe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F3 And btnF3.Enabled = True And btnF3.Visible = True Then btnF3_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F6 And btnF6.Enabled = True And btnF6.Visible = True Then btnF6_Click(Nothing, Nothing)
    End Sub
End Class
