' Declares the designer-managed part of a form built on Template_4: its Dispose override, the
' WithEvents controls (text boxes, date pickers, two-column combos, a grid, check boxes and link
' labels) and the private tables and helper objects that the class's other partial parts share. No
' logic runs here beyond disposal.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports sys_Utility
Imports sys_ExportExcel
Imports sys_ConData
Imports sys_InheritsForm.CStatus_Form
Imports S00_DanhMuc
Imports sg_Controls
Imports sys_Data
Imports sg_Security
Imports HeThong
Imports sys_COUNTER
Imports S07_KhuyenMai
Imports C1.Win.C1FlexGrid
Imports POSReport

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class S04F_HoaDonBanSi
    Inherits sys_InheritsForm.Template_4

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from finalization, so only the Dispose(True) path
        ' releases the component container, and it is skipped if the designer never created one.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths and even when components is Nothing, so the inherited
        ' form always frees its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the partial class bind to these controls, and
    ''' assigning a new instance to a field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents txtID2 As sg_Controls.sg_TextBox
    Friend WithEvents dtpNgayLap As sg_Controls.sg_DateTimePicker
    Friend WithEvents dtpNgayHT As sg_Controls.sg_DateTimePicker
    Friend WithEvents cboMaNVLap As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboMaNVKD As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboMaKH As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtDiaChi As sg_Controls.sg_TextBox
    Friend WithEvents txtDienThoai As sg_Controls.sg_TextBox
    Friend WithEvents txtSoHoaDon As sg_Controls.sg_TextBox
    Friend WithEvents txtSoSeri As sg_Controls.sg_TextBox
    Friend WithEvents txtGhiChu As sg_Controls.sg_TextBox
    Friend WithEvents dtpNgayHoaDon As sg_Controls.sg_DateTimePicker
    Friend WithEvents g As sg_Controls.sg_Grid
    Friend WithEvents cboThueSuat As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtTienThue As sg_Controls.sg_TextBox
    Friend WithEvents txtCK As sg_Controls.sg_TextBox
    Friend WithEvents txtTienCK As sg_Controls.sg_TextBox
    Friend WithEvents txtChiPhi As sg_Controls.sg_TextBox
    Friend WithEvents txtTienHang As sg_Controls.sg_TextBox
    Friend WithEvents txtTongTien As sg_Controls.sg_TextBox
    Friend WithEvents txtID1 As sg_Controls.sg_TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtMaHopDong As sg_Controls.sg_TextBox
    Friend WithEvents txtMaHopDong2 As sg_Controls.sg_TextBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkBarcode As sg_Controls.sg_CheckBox
    Friend WithEvents chkSTTien As sg_Controls.sg_CheckBox
    Friend WithEvents cboNVChonMon As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboNVPVu As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboLoaiThanhToan As sg_Controls.sg_ComboTwoCol
    Friend WithEvents lnkRefesh As System.Windows.Forms.LinkLabel
    Friend WithEvents LnkKhoaSo As System.Windows.Forms.LinkLabel
    Friend WithEvents chkKhoaSo As sg_Controls.sg_CheckBox

    ''' <summary>
    ''' Fields declared with Dim at class scope are Private, and these start as Nothing until some
    ''' other part of the class assigns them.
    ''' </summary>
    Dim dtInfo As DataTable
    Dim dtItem As DataTable
    Dim drInfo As DataRow
    Dim dtHangHoa As DataTable
    ''' <summary>
    ''' Starts at the default value of Status_Form until the class sets it.
    ''' </summary>
    Dim mode As Status_Form

    Private dtKhoHang As DataTable 'Danh sách kho hàng

    Private dtKhoMacDinh As DataTable
    Private objDanhMuc As S00C_DanhMuc


    Private fCT As sys_cCounter

End Class
