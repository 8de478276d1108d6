''' <summary>
''' Runs a search-filter dialog for retail invoices. On load it defaults the date range to the
''' current month, fills the lookup combos and applies language and permission settings. Every close
''' raises aaEventFinding with the current filter values and the find flag, so the listener learns
''' both the filters and how the dialog ended. Two constructors build their own connection and
''' security objects, and the other two take them from the caller.
''' </summary>
Public Class S04F_DKL_HoaDonBanLe
    Public Event aaEventFinding(ByVal TuNgay As Date, ByVal DenNgay As Date, ByVal SoSerial As String, _
                            ByVal SoHoaDon As String, ByVal SoPhieu As String, ByVal NVLapPhieu As String, _
                            ByVal NVKinhDoanh As String, _
                            ByVal MaHang As String, ByVal KhoHang As String, ByVal bFind As Integer, ByVal DienThoai As String, ByVal TenKH As String, ByVal MaKH As String)

    ''' <summary>
    ''' Holds the close-mode flag passed to the listener. btnNhan sets it to 0, and each constructor
    ''' sets its starting value, either 1 or the caller's ifind.
    ''' </summary>
    Dim find As Integer
    Dim objDanhMuc As S00_DanhMuc.S00C_DanhMuc
    Private Sub btnNhan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNhan.Click
        find = 0
        Me.Close()
    End Sub

    Private Sub btnBoQua_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBoQua.Click
        ' Only a 0 is turned into 1. Any other starting value, such as an ifind of 2, reaches the
        ' listener unchanged.
        If find = 0 Then find = 1
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fires on every close path: both buttons, the window's close box and a failed load. When
    ''' neither button was used, find still holds the constructor's value.
    ''' </summary>
    Private Sub S04F_DKL_HoaDonBanLe_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Cursor = Cursors.WaitCursor
        ' The listener runs synchronously inside RaiseEvent, so the wait cursor stays up until its
        ' search returns.
        RaiseEvent aaEventFinding(dtpTuNgay.aaValue, dtpDenNgay.aaValue, txtSoSerial.aaText, txtSoHoaDon.aaText, _
                                  txtSoPhieu.aaText, CStr(cboMaNVLap.aaValueCode), CStr(cboMaNVKD.aaValueCode), txtMaHang.aaText, _
                                  CStr(cboKhoHang.aaValueCode), find, txtDienThoai.aaText, txtTenKH.aaText, CStr(cboMaKH.aaValueCode))
        Cursor = Cursors.Default
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        find = 1
        obj = New sys_ConData.sys_ConData
        sec = New sg_Sercurity.sg_Sercurity(obj, strUser, "v")
        objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(obj, lg)
    End Sub

    ' Tim Kiem
    Public Sub New(ByVal ifind As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        find = ifind
        obj = New sys_ConData.sys_ConData
        sec = New sg_Sercurity.sg_Sercurity(obj, strUser, "v")
        objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(obj, lg)

    End Sub

    Public Sub New(ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        find = 1
        sec = objSec
        lg = strLang
        obj = objData
        objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(obj, lg)
    End Sub

    ' Tim kiem
    Public Sub New(ByVal ifind As Integer, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        find = ifind
        sec = objSec
        lg = strLang
        obj = objData
        objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(obj, lg)
    End Sub

    Private Sub MyForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape acts like btnBoQua and Ctrl+N like btnNhan, but only while that button is both
        ' enabled and visible.
        If e.KeyCode = Keys.Escape AndAlso (btnBoQua.Enabled And btnBoQua.Visible) Then btnBoQua_Click(Nothing, Nothing)
        If (e.KeyCode = Keys.N And e.Control) AndAlso (btnNhan.Enabled And btnNhan.Visible) Then btnNhan_Click(Nothing, Nothing)
    End Sub

    Private Sub LoadData()
        Dim rowNullFirst As DataRow
        Try
            ' The range runs from the 1st of the current month to now. For example, on the 17th it
            ' runs from the 1st to the current time on the 17th.
            dtpTuNgay.aaValue = New Date(Now.Year, Now.Month, 1)
            dtpDenNgay.aaValue = Now

            Dim dt As DataTable = objDanhMuc.GetCodeName_KhoHang
            ' Row 0 has an empty Code, so an untouched combo yields "" through CStr, which reads
            ' as no filter for that field.
            rowNullFirst = dt.NewRow : rowNullFirst("Code") = "" : rowNullFirst("Name") = ""
            dt.Rows.InsertAt(rowNullFirst, 0)
            cboKhoHang.aaDataSource = dt


            Dim dtkd As DataTable = objDanhMuc.GetCodeName_NhanVien
            rowNullFirst = dtkd.NewRow : rowNullFirst("Code") = "" : rowNullFirst("Name") = ""
            dtkd.Rows.InsertAt(rowNullFirst, 0)
            ' The two employee combos share one table, so they list the same rows, including the
            ' blank first row.
            cboMaNVLap.aaDataSource = dtkd
            cboMaNVKD.aaDataSource = dtkd


            Dim dtKho As DataTable = objDanhMuc.GetCodeName_KhachHang
            rowNullFirst = dtKho.NewRow : rowNullFirst("Code") = "" : rowNullFirst("Name") = ""
            dtKho.Rows.InsertAt(rowNullFirst, 0)
            cboMaKH.aaDataSource = dtKho

        Catch ex As Exception
            ' Any failure here goes up to the Load handler, which shows the message and closes the
            ' form.
            Throw ex
        End Try
    End Sub

    Private Sub S04F_DKL_HoaDonBanLe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadData()
            ' This runs after LoadData, so the language and permission settings apply to controls
            ' that already hold their data.
            sec.aaSet_Control(Me, lg)
            sec.aaSetPermission(Me) 'Phân quyền
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Closing here still raises aaEventFinding, carrying whatever values the controls hold
            ' at that point.
            Me.Close()
        End Try
    End Sub

End Class
