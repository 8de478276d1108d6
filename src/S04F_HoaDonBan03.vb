' Declares the event-bound controls and the private working state of a partial form class built on
' Template_4, and overrides Dispose to release the designer's component container. The fields hold
' data tables, grid cell styles, colours, flags and x/y coordinate pairs. As private members of a
' partial class, they are visible to every part of the class. Dispose frees the container only on
' an explicit disposal and then always passes control to the base class.
Imports sys_InheritsForm.CStatus_Form
Imports sg_Controls
Imports S07_KhuyenMai
Imports sys_Utility
Imports HeThong
Imports sys_COUNTER
Imports sys_ConData
Imports C1.Win.C1FlexGrid
Imports S00_DanhMuc

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring these controls WithEvents lets methods attach to their events with Handles
    ''' clauses; assigning a new control to one of these fields moves those handlers to the new
    ''' instance.
    ''' </summary>
    Friend WithEvents panTheVip As System.Windows.Forms.Panel
    Friend WithEvents txtDiemTichLuy As sg_Controls.sg_TextBox
    Friend WithEvents txtDienThoai1 As sg_Controls.sg_TextBox
    Friend WithEvents txtMaTheVip1 As sg_Controls.sg_AutoComplateTextBox
    Friend WithEvents chkSuDung01 As sg_Controls.sg_CheckBox
    Friend WithEvents txtMucChietKhau As sg_Controls.sg_TextBox
    Friend WithEvents dtpNgayHetHan As sg_Controls.sg_DateTimePicker
    Friend WithEvents dtpNgayPhatHanh As sg_Controls.sg_DateTimePicker
    Friend WithEvents txtDiaChi1 As sg_Controls.sg_TextBox
    Friend WithEvents txtTenKH1 As sg_Controls.sg_TextBox
    Friend WithEvents txtMaTheVip As sg_Controls.sg_TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents LnkTraMonInCheBien As System.Windows.Forms.LinkLabel
    Friend WithEvents txtField2 As sg_Controls.sg_TextBox
    Friend WithEvents txtGioVao As sg_Controls.sg_TextBox
    Friend WithEvents txtPhutVao As sg_Controls.sg_TextBox
    Friend WithEvents LnkLuuThongTin2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LnkChoSuaNgayVaoTienGio As System.Windows.Forms.LinkLabel
    Friend WithEvents txtChonBan As sg_Controls.sg_AutoComplateTextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents txtPhutVao1 As sg_Controls.sg_TextBox
    Friend WithEvents txtGioVao1 As sg_Controls.sg_TextBox
    Friend WithEvents dtpNgayVao1 As sg_Controls.sg_DateTimePicker
    Friend WithEvents txtSoLanInCheBien As sg_Controls.sg_TextBox

#Region "Khai bao bien"
#Region "Bien"

    Private counter As sys_cCounter
    Private mode As Status_Form

    'tables
    Private drInfo As DataRow

    Private dtItem As DataTable
    Private dtArea As DataTable
    Private dtDish As DataTable
    Private dtTable As DataTable
    Private dtPriceDish As DataTable
    ''' <summary>
    ''' Both iCol and iRow are Integer from this single declaration and start at 0.
    ''' </summary>
    Private iCol, iRow As Integer
    Private Color0 As System.Drawing.Color
    Private Color1 As System.Drawing.Color
    Private Color2 As System.Drawing.Color
    Private Color3 As System.Drawing.Color
    Private ColTable As Integer
    Private RowTable As Integer
    ''' <summary>
    ''' All four are C1FlexGrid CellStyle references and stay Nothing until something assigns them.
    ''' </summary>
    Private cs1, cs2, cs3, cs4 As C1.Win.C1FlexGrid.CellStyle
    Private NVThuNgan As String 'Nhân vien thu ngân (đã đăng nhập)
    Private sec As sg_Sercurity.sg_Sercurity
    Private flagCK As Boolean

    Private flagCost As Boolean
    Private isAffterEdit As Boolean
    ''' <summary>
    ''' Both discount values are Double and start at 0 when the form is created.
    ''' </summary>
    Private aaCKStartEdit As Double 'Chiết khấu trước khi thay đổi
    Private aaCKAfterEdit As Double 'Chiết khấu sau khi thay đổi

#End Region

#Region "Bien : Toa do cac Panel"
    ''' <summary>
    ''' Each panel below has its own pair of Integer coordinates, and all of them start at 0 until
    ''' set.
    ''' </summary>
    Private pnl_x As Integer
    Private pnl_y As Integer
    Private kt As Boolean

    Private TaoMon_x As Integer
    Private TaoMon_y As Integer

    Private GopBan_x As Integer
    Private GopBan_y As Integer

    Private MoRong_x As Integer
    Private MoRong_y As Integer

    Private TraMon_x As Integer
    Private TraMon_y As Integer

    Private TinhGio_x As Integer
    Private TinhGio_y As Integer

    Private TheVip_x As Integer
    Private TheVip_y As Integer

    Private SoLuongTra_x As Integer
    Private SoLuongTra_y As Integer
#End Region

    Private isFindTable As Boolean  'Biến tìm kiếm bàn

    Private isChuyenGop As Boolean
    Private dtPriceCol As DataTable
    Private dtListPrice As DataTable

#Region "Bien : Tra mon Nhạn"
    Private DishID_TraMon As String
    Private DishName_TraMon As String
    Private Price_TraMon As Double
    Private Status_TraMon As String

    Private Row_TraMon As Integer

#End Region

#Region "Bien : Kiem tra khuyen mai"
    'Khai bao class
    Private CTKM As CKhuyenMai

    'Table
    Private dtCTKM As DataTable
    Private dtKhuyenMaiTangHang As DataTable

    'Form search

#End Region

    'Biến lưu giữ bảng chiết khấu khi hiện khuyến mại  (xử lý gán vào dưới lưới)
    Private dtChietKhauHangHoa As DataTable     'Chiet khau hang hoa
    Private dtChietKhauHoaDon As DataTable      'Chiet khau hoa don

    'Biến thẻ vip
    Private dtTheVip As DataTable
    Private dtDSTheVip As DataTable

#End Region


    'Tính giờ: Lưu lại giờ tính 1 đối với phiếu chưa tính giờ

    Private dtKhuVuc_Ban As DataTable

#Region "Dispose"
    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger treat Dispose as non-user code, so stepping passes
    ''' over it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call; on the finalizer path,
        ' where disposing is False, they are skipped because they may already have been finalized.
        If disposing Then
            ' The container is Nothing when no designer components were created, so this check
            ' avoids calling Dispose on Nothing.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form's Dispose runs on both paths and after the component container is
        ' released, so the base class cleans up its own resources last.
        MyBase.Dispose(disposing)
    End Sub
#End Region

End Class
