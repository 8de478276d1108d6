''' <summary>
''' List of the saved wholesale invoices (SiLe = 0) that match the criteria of the filter dialog
''' S04F_DKL_HoaDonBanSi; the chosen one opens in the wholesale invoice screen S04F_HoaDonBanSi.
''' </summary>
Public Class S04F_BK_HoaDonBanSi
    Dim WithEvents frmDKL As S04F_DKL_HoaDonBanSi

    Public Sub New()
        InitializeComponent()
        obj = New sys_ConData.sys_ConData
        sec = New sg_Sercurity.sg_Sercurity(obj, strUser, "v")
    End Sub

    Private Sub S04F_BK_HoaDonBanSi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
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
    Private Sub TimKiem()
        frmDKL = New S04F_DKL_HoaDonBanSi(obj, sec, lg)
        frmDKL.ShowDialog()
        frmDKL = Nothing
    End Sub

    ' The dialog raises this on every close; bFind = 0 only when the user accepted (Nhận).
    Private Sub frmDKL_aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, ByVal SoSerial As String, _
                            ByVal SoHoaDon As String, ByVal SoPhieu As String, ByVal NVLapPhieu As String, _
                            ByVal NVKinhDoanh As String, _
                            ByVal MaHang As String, ByVal KhoHang As String, ByVal bFind As Integer, ByVal DienThoai As String, ByVal TenKH As String, ByVal MaKH As String) Handles frmDKL.aaEventFinding
        If bFind <> 0 Then Exit Sub
        S04F_BK_HoaDonBanLe.LoadList(g, False, TuNgay, DenNgay, SoSerial, SoHoaDon, SoPhieu, NVLapPhieu, NVKinhDoanh, MaHang, KhoHang, DienThoai, TenKH, MaKH)
    End Sub

    Private Sub Xem()
        If g.Row < g.Rows.Fixed Then Exit Sub
        Dim frm As New S04F_HoaDonBanSi(CStr(g(g.Row, "ID1")), obj, sec, lg, strUser)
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

    Private Sub S04F_BK_HoaDonBanSi_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F3 And btnF3.Enabled = True And btnF3.Visible = True Then btnF3_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F6 And btnF6.Enabled = True And btnF6.Visible = True Then btnF6_Click(Nothing, Nothing)
    End Sub
End Class
