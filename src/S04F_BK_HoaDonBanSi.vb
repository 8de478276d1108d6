''' <summary>
''' List of the saved wholesale invoices (SiLe = 0) that match the criteria of the filter dialog
''' S04F_DKL_HoaDonBanSi; the chosen one opens in the wholesale invoice screen S04F_HoaDonBanSi.
''' The retail list's screen with the wholesale dialog and invoice screen.
''' </summary>
Public Class S04F_BK_HoaDonBanSi
    Inherits S04F_BK_HoaDonBanLe
    Dim WithEvents frmDKLSi As S04F_DKL_HoaDonBanSi

    Public Sub New()
        MyBase.New()
        Me.Name = "S04F_BK_HoaDonBanSi"
        Me.Text = "BANG KE HOA DON BAN SI"
    End Sub

    Protected Overrides Sub TimKiem()
        frmDKLSi = New S04F_DKL_HoaDonBanSi(obj, sec, lg)
        frmDKLSi.ShowDialog()
        frmDKLSi = Nothing
    End Sub

    ' The dialog raises this on every close; bFind = 0 only when the user accepted (Nhận).
    Private Sub frmDKLSi_aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, ByVal SoSerial As String, _
                            ByVal SoHoaDon As String, ByVal SoPhieu As String, ByVal NVLapPhieu As String, _
                            ByVal NVKinhDoanh As String, _
                            ByVal MaHang As String, ByVal KhoHang As String, ByVal bFind As Integer, ByVal DienThoai As String, ByVal TenKH As String, ByVal MaKH As String) Handles frmDKLSi.aaEventFinding
        If bFind <> 0 Then Exit Sub
        LoadList(g, False, TuNgay, DenNgay, SoSerial, SoHoaDon, SoPhieu, NVLapPhieu, NVKinhDoanh, MaHang, KhoHang, DienThoai, TenKH, MaKH)
    End Sub

    Protected Overrides Sub Xem()
        If g.Row < g.Rows.Fixed Then Exit Sub
        Dim frm As New S04F_HoaDonBanSi(CStr(g(g.Row, "ID1")), obj, sec, lg, strUser)
        frm.Show()
    End Sub
End Class
