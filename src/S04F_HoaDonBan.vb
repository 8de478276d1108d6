' Declares the controls and form-level state that the rest of this partial form class shares. Most
' data is held as DataTable fields, some paired with a current DataRow and an Integer index. The
' rest is grid colours and cell styles, x/y coordinate pairs, and Boolean flags. Apart from
' dtPosition, none of these fields is assigned here, so each starts at its language default until
' other code sets it.
Imports Microsoft.Office
Imports System.Runtime.InteropServices
Imports sys_COUNTER
Imports sys_ConData.clsData
Imports sys_Utility.CModule
Imports sys_InheritsForm.CStatus_Form
Imports sys_InheritsForm.Enum_Form
Imports sys_InheritsForm.CErr
Imports sys_InheritsForm.CUILayout


Imports C1.Win.C1FlexGrid

Imports HeThong.CSystem
Imports HeThong.CSystem.COptionOfSystem

Imports S07_KhuyenMai.CKhuyenMai
Imports S07_KhuyenMai.CKhuyenMai.AmountPoint
Imports POSReport


Imports sys_COUNTER.mdlCounter
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods bind to these controls' events through Handles clauses.
    ''' </summary>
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
    Friend WithEvents LnkSuaPhieuCheBien As System.Windows.Forms.LinkLabel
    Friend WithEvents LnkSuaPhieuTraMon As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkTachGopBan As System.Windows.Forms.LinkLabel
    Friend WithEvents LnkInCheBienRoiInThanhToan As System.Windows.Forms.LinkLabel
    Friend WithEvents lblGioVao As System.Windows.Forms.Label

    ''' <summary>
    ''' dtInfo, drInfo, dtItem, drItem and RowItem form one set: two tables, a row from each, and an
    ''' Integer index. All of them start as Nothing or 0.
    ''' </summary>
    Private dtInfo As DataTable
    Private drInfo As DataRow
    Private dtItem As DataTable
    Private drItem As DataRow
    Private RowItem As Integer

    ''' <summary>
    ''' The Return-prefixed fields repeat the same table, row and index pattern as the set above,
    ''' kept as separate state.
    ''' </summary>
    Private dtReturnInfo As DataTable
    Private drReturnInfo As DataRow
    Private dtReturnItem As DataTable
    Private drReturnItem As DataRow
    Private RowReturnItem As Integer

    ''' <summary>
    ''' The field is declared Long, so it holds values beyond the Integer range.
    ''' </summary>
    Private intIDTuTang As Long


    '** Doi cac san pham theo bang gia
    Private dtListPrice As DataTable
    Private dtTinhGio1 As DataTable

    '-------------PHIẾU THU CHI------------<

    Private dtThamSoHeThong As DataTable

    Private counter As sys_COUNTER.sys_cCounter

    '---------------------------------------

    'Cái nàyy để dùng để mà đưa riêng cái thông tin vào thui mà!
    Private mode As sys_InheritsForm.CStatus_Form.Status_Form
    Private dtKhuVuc As DataTable
    Private dtMaBan As DataTable
    Private dtNhomHangHangHoa As DataTable

    ''' <summary>
    ''' The column and row indexes both start at 0 until they are assigned.
    ''' </summary>
    Private iTableCol As Integer
    Private iTableRow As Integer
    ''' <summary>
    ''' Color is a structure, so each of these fields starts as Color.Empty rather than Nothing.
    ''' </summary>
    Private Color0 As Color
    Private Color1 As Color
    Private Color2 As Color
    Private Color3 As Color
    ''' <summary>
    ''' CellStyle is a reference type, so these fields stay Nothing until a style object is
    ''' assigned.
    ''' </summary>
    Private cs1 As CellStyle
    Private cs2 As CellStyle
    Private cs3 As CellStyle
    Private cs4 As CellStyle

    Private csBanDangChon As CellStyle
    Private dtPriceCol As DataTable

    Private CTKM As S07_KhuyenMai.CKhuyenMai
    Private dtCTKM As DataTable

    Private dtKhuyenMaiTangHang As DataTable
    Private dtChietKhauHangHoa As DataTable
    Private dtChietKhauHoaDon As DataTable

    Private dtTheVip As DataTable
    Private dtDSTheVip As DataTable

    ''' <summary>
    ''' Each x/y pair is two separate Integers that both start at 0.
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

    ''' <summary>
    ''' dtPosition is the only field created at declaration, so it is never Nothing when first read,
    ''' though it has no columns yet.
    ''' </summary>
    Private dtPosition As New DataTable

    ''' <summary>
    ''' Both Boolean flags start as False.
    ''' </summary>
    Private isChuyenGop As Boolean
    Private isFindTable As Boolean

    Private dtThemHangHoaNhanh As DataTable

    Private dtKhuVuc_Ban As DataTable

    Private flagChonBanNhanh As Boolean

    Private bReloadCT As Boolean

    Private dtGoiMonNhanh As DataTable
    ''' <summary>
    ''' The DataRow array is Nothing until assigned and is declared next to dtGoiMonNhanh.
    ''' </summary>
    Private drGoiMonNhanh() As DataRow

End Class
