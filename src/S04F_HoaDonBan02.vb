' The form's constructors store the connection, security object, user and lg in shared MdBanHang
' fields, then create the counter, catalog object, promotion object and empty tables. LoadData
' then depends on that state: it uses MdBanHang.obj, objDanhMuc, sec and CTKM to read parameters,
' promotions, discounts, VIP cards, areas, tables and lookup lists into the controls. It also adds
' grid styles, applies form security, reads saved panel coordinates and runs the setup routines.
' The MdBanHang fields are shared, so each new form replaces the values that other code reads from
' them.
Imports sg_Sercurity.sg_Sercurity
Imports HeThong.MdHeThong

Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

    Public WithEvents btnKetCa As System.Windows.Forms.Button
    Public WithEvents sfCTKM As sys_Utility.FormSearch = New sys_Utility.FormSearch

    ''' <summary>
    ''' Declaring these WithEvents lets Handles clauses elsewhere in this partial class receive
    ''' events from whichever instance is currently assigned.
    ''' </summary>
    Private WithEvents aaReloadChungTu As S04F_TachBill02
    Private WithEvents _aaRefreshKhachHang As S00_DanhMuc.S00F_KhachHang
    Private WithEvents fTachBan As S04F_TachBan

    ''' <summary>
    ''' Builds its own connection and uses fixed user and lg values. These are assigned before sec
    ''' is created because the security constructor receives obj, strUser and lg.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        MdBanHang.obj = New sys_ConData.sys_ConData
        MdBanHang.strUser = "admin"
        MdBanHang.lg = "v"
        MdBanHang.sec = New sg_Sercurity.sg_Sercurity(MdBanHang.obj, MdBanHang.strUser, MdBanHang.lg)
        mode = sys_InheritsForm.CStatus_Form.Status_Form.AddNew
        counter = New sys_COUNTER.sys_cCounter(MdBanHang.obj)
        MdBanHang.objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(MdBanHang.obj, MdBanHang.lg)

        CTKM = New S07_KhuyenMai.CKhuyenMai(MdBanHang.obj)
        dtInfo = New DataTable
        dtItem = New DataTable
        dtReturnInfo = New DataTable
        dtReturnItem = New DataTable
        dtThamSoHeThong = New DataTable
        dtTinhGio1 = New DataTable

    End Sub
    ''' <summary>
    ''' Uses the caller's connection and security object instead of creating them. The remaining
    ''' setup matches the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal o As sys_ConData.sys_ConData, ByVal sec_ As sg_Sercurity.sg_Sercurity, ByVal User As String, ByVal lang As String)
        InitializeComponent()
        MdBanHang.obj = o
        MdBanHang.sec = sec_
        MdBanHang.strUser = User
        MdBanHang.lg = lang
        mode = sys_InheritsForm.CStatus_Form.Status_Form.AddNew
        counter = New sys_COUNTER.sys_cCounter(MdBanHang.obj)
        MdBanHang.objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(MdBanHang.obj, MdBanHang.lg)

        CTKM = New S07_KhuyenMai.CKhuyenMai(MdBanHang.obj)
        dtInfo = New DataTable
        dtItem = New DataTable
        dtReturnInfo = New DataTable
        dtReturnItem = New DataTable
        dtThamSoHeThong = New DataTable
        dtTinhGio1 = New DataTable

    End Sub
    ''' <summary>
    ''' The table is created only when it is Nothing, but the columns are added on every call. Each
    ''' table instance therefore expects exactly one call, which LoadData makes.
    ''' </summary>
    Private Sub KhoiTaoTableKhuyenMaiTangHang()
        If dtKhuyenMaiTangHang Is Nothing Then dtKhuyenMaiTangHang = New DataTable
        dtKhuyenMaiTangHang.Columns.Add("NhomKM", GetType(Integer))
        dtKhuyenMaiTangHang.Columns.Add("MaHang")
        dtKhuyenMaiTangHang.Columns.Add("TenHang")
        dtKhuyenMaiTangHang.Columns.Add("DVT")
        dtKhuyenMaiTangHang.Columns.Add("SoLuong", GetType(Double))
        dtKhuyenMaiTangHang.Columns.Add("SoLuongDaThemVao", GetType(Double))
    End Sub
    Private Sub LoadData()
        Try
            LayThamSoHeThong()

            KhoiTaoTableKhuyenMaiTangHang()
            dtCTKM = CTKM.LayChuongTrinhKM(Date.Now)

            ' The command is created first, then its parameter is added, and then it is executed
            ' through Get_NewCommand. That order is required because parameters attach to the most
            ' recently created command.
            MdBanHang.obj.Add_NewCommand("S07S_LayChietKhauHangHoa", sys_ConData.sys_ConData.cmdType.proc)
            MdBanHang.obj.Add_MyParametersCommand("@MaKM", SqlDbType.NVarChar, "")
            dtChietKhauHangHoa = MdBanHang.obj.ExecCommand_ReturnTable(MdBanHang.obj.Get_NewCommand)

            panTheVip.Visible = False

            dtTheVip = MdBanHang.GetInfoTheVip()
            txtMaTheVip1.aaLoadData = dtTheVip
            dtDSTheVip = MdBanHang.LayThongTin_TheVip()

            dtGoiMonNhanh = MdBanHang.obj.ExecQuery_ReturnTable("Select * from S00T_HangHoa_GoiMonNhanh")

            dtKhuVuc = MdBanHang.objDanhMuc.GetCodeName_KhuVuc
            dtMaBan = GetListBan()
            KhoiTaoKhuVuc()
            KhoiTaoDanhSachHangHoa()

            Dim dtKhachHang As DataTable = MdBanHang.objDanhMuc.GetCodeName_KhachHang

            cboMaKH.aaDataSource = dtKhachHang
            cboMaKH.aaValueCode = "KhachLe"

            Dim dtNhanVien As DataTable = MdBanHang.objDanhMuc.GetCodeName_NhanVien
            cboNVPVu.aaDataSource = dtNhanVien
            cboNVChonMon.aaDataSource = dtNhanVien
            cboMaNVLap.aaDataSource = dtNhanVien

            Dim dtNhanVienDangNhap As DataTable = MdBanHang.GetCodeName_Nhanvien_byUser(MdBanHang.lg, MdBanHang.strUser)
            ' If the user has no matching employee row, strNVDangNhap keeps its earlier value and
            ' cboMaNVLap keeps its previous selection.
            If dtNhanVienDangNhap.Rows.Count > 0 Then
                MdBanHang.strNVDangNhap = dtNhanVienDangNhap.Rows(0)("Code")
                cboMaNVLap.aaValueCode = MdBanHang.strNVDangNhap
            End If

            Dim dtThue As DataTable = MdBanHang.objDanhMuc.GetCodeName_ThueSuat
            cboThueSuat.aaDataSource = dtThue


            cboLoaiThanhToan.aaDataSource = MdBanHang.objDanhMuc.GetCodeName_HinhThucTT_TM

            ' "TM" is selected only when the list has rows, so an empty payment list leaves the
            ' combo unselected.
            If cboLoaiThanhToan.aaDataSource.Rows.Count > 0 Then
                cboLoaiThanhToan.aaValueCode = "TM"
            End If


            Color0 = Color.Goldenrod
            Color1 = Color.Tomato
            Color2 = Color.RoyalBlue
            ' Styles are registered on gTable by name. cs1 through cs3 take Color0 through Color2,
            ' and the table-coloring code elsewhere can fetch them by these keys.
            cs1 = gTable.Styles.Add("cs1")
            cs1.BackColor = Color0

            cs2 = gTable.Styles.Add("cs2")
            cs2.BackColor = Color1

            cs3 = gTable.Styles.Add("cs3")
            cs3.BackColor = Color2

            cs4 = gTable.Styles.Add("cs4")
            cs4.BackColor = Color.AliceBlue

            csBanDangChon = gTable.Styles.Add("csBanDangChon")
            csBanDangChon.BackColor = Color.Chocolate


            'Set form
            MdBanHang.sec.aaSet_Control(Me, MdBanHang.lg)
            MdBanHang.sec.aaSetPermission(Me)
            ' This local dtInfo hides the field of the same name. Company details go into the
            ' local table, and the field created in the constructor is not touched.
            Dim dtInfo As New DataTable
            MdBanHang.GetCompany_Info(dtInfo)
            If dtInfo.Rows.Count > 0 Then
                lblCompanyName.Text = dtInfo.Rows(0)("TenQuan")
                lblCompanyAdd.Text = dtInfo.Rows(0)("CompanyAddress")
            End If

            Dim dtKhuVucBan As New DataTable
            ' The argument sent to GetCodeName_AreaID depends on the checked radio button, 0 or 1.
            ' If neither is checked, cboKhuVucChuyen keeps its current source.
            If (radChuyenBan.Checked) Then
                dtKhuVucBan = MdBanHang.GetCodeName_AreaID(0, MdBanHang.lg)
                cboKhuVucChuyen.aaDataSource = dtKhuVucBan
            Else
                If (rabGopBan.Checked) Then
                    dtKhuVucBan = MdBanHang.GetCodeName_AreaID(1, MdBanHang.lg)
                    cboKhuVucChuyen.aaDataSource = dtKhuVucBan
                End If
            End If

            dtKhuVuc_Ban = MdBanHang.GetCodeNameKhuBuc_Ban_TextSearch()
            txtChonBan.aaLoadData = dtKhuVuc_Ban

            Dim dtDish As DataTable = MdBanHang.objDanhMuc.GetCodeName_HangHoa_ThanhPham()
            txtDishID.aaLoadData = dtDish

            cboNhomHang.aaDataSource = MdBanHang.objDanhMuc.GetCodeName_NhomHang()

            'load PPTinhGiaVon
            cboCachTinhGiaVon.aaDataSource = MdBanHang.objDanhMuc.GetCodeName_PPTinhGiaVon()
            cboCachTinhGiaVon.aaValueCode = "TB"
            'Gán tọa độ vào form
            Try
                ' Rows are read by position 0 to 6. If there are only three rows, GopBan, TaoMon
                ' and MoRong are set, and Rows(3) then throws. The empty Catch swallows that
                ' error, so TraMon, TinhGio, TheVip and SoLuongTra keep their prior values, and
                ' LoadData continues.
                MdBanHang.GetPosition(dtPosition)
                If dtPosition.Rows.Count > 0 Then
                    GopBan_x = dtPosition.Rows(0)("X")
                    GopBan_y = dtPosition.Rows(0)("Y")

                    TaoMon_x = dtPosition.Rows(1)("X")
                    TaoMon_y = dtPosition.Rows(1)("Y")

                    MoRong_x = dtPosition.Rows(2)("X")
                    MoRong_y = dtPosition.Rows(2)("Y")

                    TraMon_x = dtPosition.Rows(3)("X")
                    TraMon_y = dtPosition.Rows(3)("Y")

                    TinhGio_x = dtPosition.Rows(4)("X")
                    TinhGio_y = dtPosition.Rows(4)("Y")

                    TheVip_x = dtPosition.Rows(5)("X")
                    TheVip_y = dtPosition.Rows(5)("Y")

                    SoLuongTra_x = dtPosition.Rows(6)("X")
                    SoLuongTra_y = dtPosition.Rows(6)("Y")
                End If
            Catch ex As Exception

            End Try
            ' These calls run after the lookup tables and coordinates are loaded, and before the
            ' price tables are read.
            SetupTinhTienGio()
            SetupFileCauHinh()
            SetupFilePhieuThanhToan()
            dtPriceCol = MdBanHang.GetPriceCol
            dtListPrice = MdBanHang.GetListPrice("", MdBanHang.lg)

            ' The popup panels are hidden last, so they start closed whatever the earlier steps
            ' did.
            pnlSoLuongTra.Visible = False
            pnlMoRong.Visible = False
            panTheVip.Visible = False
        Catch ex As Exception
            ' Any failure in the outer block skips every later step and shows only the message.
            ' For example, if LayThamSoHeThong throws, none of the lookups, styles or security
            ' settings are applied.
            MessageBox.Show("Error:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
