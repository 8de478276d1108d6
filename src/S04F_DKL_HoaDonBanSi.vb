''' <summary>
''' Builds a search dialog for wholesale invoices and reports its criteria through aaEventFinding
''' every time the form closes. The constructors store the connection, security object and language
''' in the shared MdBanHang fields and create objDanhMuc from them. The Load handler then reads
''' those fields to fill the combos and apply control settings and permissions. The find flag starts
''' from the constructor (1 by default), becomes 0 on btnNhan, and reaches subscribers as bFind.
''' </summary>
Public Class S04F_DKL_HoaDonBanSi
    Public Event aaEventFinding(ByVal TuNgay As DateTime, ByVal DenNgay As DateTime, ByVal SoSerial As String, ByVal SoHoaDon As String, ByVal SoPhieu As String, ByVal NVLapPhieu As String, ByVal NVKinhDoanh As String, ByVal MaHang As String, ByVal KhoHang As String, ByVal bFind As Integer, ByVal DienThoai As String, ByVal TenKH As String, ByVal MaKH As String)
    Dim find As Integer

    Private Sub btnNhan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNhan.Click
        ' Set to 0 before Close, because FormClosing reads find when it raises the event.
        find = 0 'Neu tim kiem
        Me.Close()
    End Sub

    Private Sub btnBoQua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBoQua.Click
        ' Only 0 is turned into 1, so a nonzero constructor value survives. For example, New(2)
        ' followed by btnBoQua still passes 2.
        If find = 0 Then find = 1 'Xem tuoi
        Me.Close()
    End Sub

    Private Sub S04F_DKL_HoaDonBanSi_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' FormClosing runs on every close, including the close box and the Close in Load's error
        ' handler. So the event fires even after a failed load. Subscribers run synchronously
        ' while the wait cursor shows.
        Me.Cursor = Cursors.WaitCursor
        ' Arguments follow the event's parameter order. find is passed in the bFind slot, between
        ' KhoHang and DienThoai.
        RaiseEvent aaEventFinding(dtpTuNgay.aaValue, dtpDenNgay.aaValue, txtSoSerial.aaText, txtSoHoaDon.aaText, txtSoPhieu.aaText, CStr(cboMaNVLap.aaValueCode), CStr(cboMaNVKD.aaValueCode), txtMaHang.aaText, CStr(cboKhoHang.aaValueCode), find, txtDienThoai.aaText, txtTenKH.aaText, CStr(cboMaKH.aaValueCode))
        Me.Cursor = Cursors.Default
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        find = 1 'Xem tuoi
        ' These constructors create their own connection and security objects and overwrite the
        ' shared fields. They leave MdBanHang.lg at whatever value it already holds.
        MdBanHang.obj = New sys_ConData.sys_ConData
        MdBanHang.sec = New sg_Sercurity.sg_Sercurity(MdBanHang.obj, MdBanHang.strUser, "v")
        MdBanHang.objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(MdBanHang.obj, MdBanHang.lg)
    End Sub
    Public Sub New(ByVal ifind As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        find = ifind
        MdBanHang.obj = New sys_ConData.sys_ConData
        MdBanHang.sec = New sg_Sercurity.sg_Sercurity(MdBanHang.obj, MdBanHang.strUser, "v")
        MdBanHang.objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(MdBanHang.obj, MdBanHang.lg)
    End Sub
    Public Sub New(ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        find = 1 'Xem tuoi
        ' objDanhMuc is built last because it takes the obj and lg just assigned.
        MdBanHang.sec = objSec
        MdBanHang.lg = strLang
        MdBanHang.obj = objData
        MdBanHang.objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(MdBanHang.obj, MdBanHang.lg)
    End Sub
    Public Sub New(ByVal ifind As Integer, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        find = ifind
        MdBanHang.sec = objSec
        MdBanHang.lg = strLang
        MdBanHang.obj = objData
        MdBanHang.objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(MdBanHang.obj, MdBanHang.lg)
    End Sub
    Private Sub MyForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The shortcut is ignored when the button is disabled or hidden. The handler is called
        ' with Nothing as the sender.
        If e.KeyCode = Keys.Escape AndAlso btnBoQua.Enabled And btnBoQua.Visible Then
            btnBoQua_Click(Nothing, Nothing)
        End If
        ' Ctrl+N acts like pressing btnNhan, under the same enabled and visible check.
        If e.KeyCode = Keys.N And e.Control = True AndAlso btnNhan.Enabled And btnNhan.Visible Then
            btnNhan_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub LoadData()
        Try
            ' The default range runs from the first day of the current month to now. On the 15th
            ' at 10:00, it gives the 1st at 00:00 through the 15th at 10:00.
            dtpTuNgay.aaValue = New DateTime(Now.Year, Now.Month, 1)
            dtpDenNgay.aaValue = Now
            Dim dt_KhoHang As DataTable = CType(MdBanHang.objDanhMuc.GetCodeName_KhoHang, DataTable)
            Dim dr_KhoHang As DataRow
            ' A blank Code/Name row is inserted at index 0, so the combo offers an empty choice
            ' first.
            dr_KhoHang = dt_KhoHang.NewRow
            dr_KhoHang.Item("Code") = ""
            dr_KhoHang.Item("Name") = ""
            dt_KhoHang.Rows.InsertAt(dr_KhoHang, 0)
            cboKhoHang.aaDataSource = dt_KhoHang

            Dim dt_NhanVien As DataTable = CType(MdBanHang.objDanhMuc.GetCodeName_NhanVien, DataTable)
            Dim dr_NhanVien As DataRow
            dr_NhanVien = dt_NhanVien.NewRow
            dr_NhanVien.Item("Code") = ""
            dr_NhanVien.Item("Name") = ""
            dt_NhanVien.Rows.InsertAt(dr_NhanVien, 0)
            ' Both staff combos bind the same DataTable, blank row included.
            cboMaNVLap.aaDataSource = dt_NhanVien
            cboMaNVKD.aaDataSource = dt_NhanVien

            Dim dt_KhachHang As DataTable = CType(MdBanHang.objDanhMuc.GetCodeName_KhachHang, DataTable)
            Dim dr_KhachHang As DataRow
            dr_KhachHang = dt_KhachHang.NewRow
            dr_KhachHang.Item("Code") = ""
            dr_KhachHang.Item("Name") = ""
            ' The customer blank row goes at index 0, like the warehouse and staff blank rows.
            dt_KhachHang.Rows.InsertAt(dr_KhachHang, 0)
            cboMaKH.aaDataSource = dt_KhachHang

        Catch ex As Exception
            ' The exception is rethrown to the Load handler, which shows it and closes the form.
            Throw ex
        End Try
    End Sub
    
    Private Sub S04F_DKL_HoaDonBanSi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadData()
            ' Control settings and permissions are applied only after the combos are filled.
            MdBanHang.sec.aaSet_Control(Me, MdBanHang.lg)
            MdBanHang.sec.aaSetPermission(Me)
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub
End Class
