<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class S04F_ChiTietHoaDonBan
    Inherits sys_InheritsForm.Template_4

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It may be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(S04F_ChiTietHoaDonBan))
        Me.cboNVChonMon = New sg_Controls.sg_ComboTwoCol()
        Me.cboLoaiThanhToan = New sg_Controls.sg_ComboTwoCol()
        Me.txtID2 = New sg_Controls.sg_TextBox()
        Me.cboMaKH = New sg_Controls.sg_ComboTwoCol()
        Me.dtpNgayLap = New sg_Controls.sg_DateTimePicker()
        Me.txtID1 = New sg_Controls.sg_TextBox()
        Me.txtGhiChu = New sg_Controls.sg_TextBox()
        Me.txtTamUng = New sg_Controls.sg_TextBox()
        Me.txtPhiPhucVu = New sg_Controls.sg_TextBox()
        Me.cboMaNVLap = New sg_Controls.sg_ComboTwoCol()
        Me.cboNVPVu = New sg_Controls.sg_ComboTwoCol()
        Me.txtTienPhiPhucVu = New sg_Controls.sg_TextBox()
        Me.txtTongTien = New sg_Controls.sg_TextBox()
        Me.txtTienHang = New sg_Controls.sg_TextBox()
        Me.cboThueSuat = New sg_Controls.sg_ComboTwoCol()
        Me.txtCK = New sg_Controls.sg_TextBox()
        Me.txtTienCK = New sg_Controls.sg_TextBox()
        Me.txtTienThue = New sg_Controls.sg_TextBox()
        Me.g = New sg_Controls.sg_Grid()
        Me.btnF5 = New System.Windows.Forms.Button()
        Me.btnF9 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSoKhachHang = New sg_Controls.sg_TextBox()
        Me.dtpNgayHT = New sg_Controls.sg_DateTimePicker()
        Me.txtMaKV = New sg_Controls.sg_TextBox()
        Me.txtMaBan = New sg_Controls.sg_TextBox()
        Me.lblGioVao = New System.Windows.Forms.Label()
        Me.lblGioInBill = New System.Windows.Forms.Label()
        Me.lblGioLuuPhieu = New System.Windows.Forms.Label()
        CType(Me.g, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnF1
        '
        Me.btnF1.Location = New System.Drawing.Point(764, 6)
        '
        'btnF11
        '
        Me.btnF11.Location = New System.Drawing.Point(742, 6)
        '
        'btnESC
        '
        Me.btnESC.Location = New System.Drawing.Point(719, 534)
        '
        'cboNVChonMon
        '
        Me.cboNVChonMon.aaAcceptNextControl = True
        Me.cboNVChonMon.aaBorderLine = False
        Me.cboNVChonMon.aaCodeWidth = 100
        Me.cboNVChonMon.aaField3 = ""
        Me.cboNVChonMon.aaField4 = ""
        Me.cboNVChonMon.aaField5 = ""
        Me.cboNVChonMon.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboNVChonMon.aaLabel = "NV chọn món"
        Me.cboNVChonMon.aaLabelWidth = 100
        Me.cboNVChonMon.aaListColWidth = "100,100,100,100"
        Me.cboNVChonMon.aaMaxDropDownItems = 6
        Me.cboNVChonMon.aaSelectIndex = -1
        Me.cboNVChonMon.aaValueCode = ""
        Me.cboNVChonMon.aaValueName = ""
        Me.cboNVChonMon.aaVisibleAddNew = False
        Me.cboNVChonMon.aaVisibleText = True
        Me.cboNVChonMon.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboNVChonMon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNVChonMon.Location = New System.Drawing.Point(8, 145)
        Me.cboNVChonMon.Name = "cboNVChonMon"
        Me.cboNVChonMon.Size = New System.Drawing.Size(418, 24)
        Me.cboNVChonMon.TabIndex = 113
        Me.cboNVChonMon.Tag = ""
        '
        'cboLoaiThanhToan
        '
        Me.cboLoaiThanhToan.aaAcceptNextControl = True
        Me.cboLoaiThanhToan.aaBorderLine = False
        Me.cboLoaiThanhToan.aaCodeWidth = 100
        Me.cboLoaiThanhToan.aaField3 = ""
        Me.cboLoaiThanhToan.aaField4 = ""
        Me.cboLoaiThanhToan.aaField5 = ""
        Me.cboLoaiThanhToan.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboLoaiThanhToan.aaLabel = "Loại thanh toán"
        Me.cboLoaiThanhToan.aaLabelWidth = 100
        Me.cboLoaiThanhToan.aaListColWidth = "100,100,100,100"
        Me.cboLoaiThanhToan.aaMaxDropDownItems = 6
        Me.cboLoaiThanhToan.aaSelectIndex = -1
        Me.cboLoaiThanhToan.aaValueCode = ""
        Me.cboLoaiThanhToan.aaValueName = ""
        Me.cboLoaiThanhToan.aaVisibleAddNew = False
        Me.cboLoaiThanhToan.aaVisibleText = True
        Me.cboLoaiThanhToan.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboLoaiThanhToan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLoaiThanhToan.Location = New System.Drawing.Point(429, 53)
        Me.cboLoaiThanhToan.Name = "cboLoaiThanhToan"
        Me.cboLoaiThanhToan.Size = New System.Drawing.Size(351, 24)
        Me.cboLoaiThanhToan.TabIndex = 112
        Me.cboLoaiThanhToan.Tag = ""
        '
        'txtID2
        '
        Me.txtID2.aaAcceptNextControl = True
        Me.txtID2.aaBorderLine = False
        Me.txtID2.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtID2.aaCustomFormat = "##,##0.########"
        Me.txtID2.aaDecimalPoint = False
        Me.txtID2.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID2.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtID2.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtID2.aaFormatThousands = False
        Me.txtID2.aaLabel = "Mã hóa đơn"
        Me.txtID2.aaLabelSize = 10
        Me.txtID2.aaLabelWidth = 100
        Me.txtID2.aaMultiline = False
        Me.txtID2.aaOnlyNumber = False
        Me.txtID2.aaReadOnly = True
        Me.txtID2.aaSelectAllFocus = True
        Me.txtID2.aaText = ""
        Me.txtID2.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtID2.aaVisibleText = True
        Me.txtID2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtID2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID2.Location = New System.Drawing.Point(8, 30)
        Me.txtID2.Name = "txtID2"
        Me.txtID2.Size = New System.Drawing.Size(233, 24)
        Me.txtID2.TabIndex = 111
        '
        'cboMaKH
        '
        Me.cboMaKH.aaAcceptNextControl = True
        Me.cboMaKH.aaBorderLine = False
        Me.cboMaKH.aaCodeWidth = 100
        Me.cboMaKH.aaField3 = ""
        Me.cboMaKH.aaField4 = ""
        Me.cboMaKH.aaField5 = ""
        Me.cboMaKH.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaKH.aaLabel = "Khách hàng"
        Me.cboMaKH.aaLabelWidth = 100
        Me.cboMaKH.aaListColWidth = "100,100,100,100"
        Me.cboMaKH.aaMaxDropDownItems = 6
        Me.cboMaKH.aaSelectIndex = -1
        Me.cboMaKH.aaValueCode = ""
        Me.cboMaKH.aaValueName = ""
        Me.cboMaKH.aaVisibleAddNew = False
        Me.cboMaKH.aaVisibleText = True
        Me.cboMaKH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaKH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaKH.Location = New System.Drawing.Point(8, 76)
        Me.cboMaKH.Name = "cboMaKH"
        Me.cboMaKH.Size = New System.Drawing.Size(418, 24)
        Me.cboMaKH.TabIndex = 103
        '
        'dtpNgayLap
        '
        Me.dtpNgayLap.aaAcceptNextControl = True
        Me.dtpNgayLap.aaBorderLine = False
        Me.dtpNgayLap.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayLap.aaLabel = "Ngày lập"
        Me.dtpNgayLap.aaLabelWidth = 70
        Me.dtpNgayLap.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2012, 4, 4, 0, 0, 0, 0), New Date(2012, 4, 4, 0, 0, 0, 0))
        Me.dtpNgayLap.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayLap.aaVisibleText = True
        Me.dtpNgayLap.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayLap.Enabled = False
        Me.dtpNgayLap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayLap.Location = New System.Drawing.Point(247, 30)
        Me.dtpNgayLap.Name = "dtpNgayLap"
        Me.dtpNgayLap.Size = New System.Drawing.Size(179, 24)
        Me.dtpNgayLap.TabIndex = 110
        '
        'txtID1
        '
        Me.txtID1.aaAcceptNextControl = True
        Me.txtID1.aaBorderLine = False
        Me.txtID1.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtID1.aaCustomFormat = "##,##0.########"
        Me.txtID1.aaDecimalPoint = False
        Me.txtID1.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID1.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtID1.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtID1.aaFormatThousands = False
        Me.txtID1.aaLabel = "Mã phiếu"
        Me.txtID1.aaLabelSize = 10
        Me.txtID1.aaLabelWidth = 100
        Me.txtID1.aaMultiline = False
        Me.txtID1.aaOnlyNumber = False
        Me.txtID1.aaReadOnly = True
        Me.txtID1.aaSelectAllFocus = True
        Me.txtID1.aaText = ""
        Me.txtID1.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtID1.aaVisibleText = True
        Me.txtID1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtID1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID1.Location = New System.Drawing.Point(8, 7)
        Me.txtID1.Name = "txtID1"
        Me.txtID1.Size = New System.Drawing.Size(418, 24)
        Me.txtID1.TabIndex = 102
        '
        'txtGhiChu
        '
        Me.txtGhiChu.aaAcceptNextControl = True
        Me.txtGhiChu.aaBorderLine = False
        Me.txtGhiChu.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtGhiChu.aaCustomFormat = "##,##0.########"
        Me.txtGhiChu.aaDecimalPoint = False
        Me.txtGhiChu.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGhiChu.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGhiChu.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtGhiChu.aaFormatThousands = False
        Me.txtGhiChu.aaLabel = "Ghi chú"
        Me.txtGhiChu.aaLabelSize = 10
        Me.txtGhiChu.aaLabelWidth = 100
        Me.txtGhiChu.aaMultiline = False
        Me.txtGhiChu.aaOnlyNumber = False
        Me.txtGhiChu.aaReadOnly = False
        Me.txtGhiChu.aaSelectAllFocus = True
        Me.txtGhiChu.aaText = ""
        Me.txtGhiChu.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtGhiChu.aaVisibleText = True
        Me.txtGhiChu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtGhiChu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGhiChu.Location = New System.Drawing.Point(8, 168)
        Me.txtGhiChu.Name = "txtGhiChu"
        Me.txtGhiChu.Size = New System.Drawing.Size(418, 24)
        Me.txtGhiChu.TabIndex = 109
        '
        'txtTamUng
        '
        Me.txtTamUng.aaAcceptNextControl = True
        Me.txtTamUng.aaBorderLine = False
        Me.txtTamUng.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTamUng.aaCustomFormat = "##,##0"
        Me.txtTamUng.aaDecimalPoint = False
        Me.txtTamUng.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTamUng.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTamUng.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTamUng.aaFormatThousands = True
        Me.txtTamUng.aaLabel = "Tạm ứng"
        Me.txtTamUng.aaLabelSize = 10
        Me.txtTamUng.aaLabelWidth = 100
        Me.txtTamUng.aaMultiline = False
        Me.txtTamUng.aaOnlyNumber = True
        Me.txtTamUng.aaReadOnly = False
        Me.txtTamUng.aaSelectAllFocus = True
        Me.txtTamUng.aaText = "0"
        Me.txtTamUng.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTamUng.aaVisibleText = True
        Me.txtTamUng.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTamUng.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTamUng.Location = New System.Drawing.Point(429, 30)
        Me.txtTamUng.Name = "txtTamUng"
        Me.txtTamUng.Size = New System.Drawing.Size(351, 24)
        Me.txtTamUng.TabIndex = 108
        '
        'txtPhiPhucVu
        '
        Me.txtPhiPhucVu.aaAcceptNextControl = True
        Me.txtPhiPhucVu.aaBorderLine = False
        Me.txtPhiPhucVu.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtPhiPhucVu.aaCustomFormat = "##,##0.##"
        Me.txtPhiPhucVu.aaDecimalPoint = True
        Me.txtPhiPhucVu.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhiPhucVu.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPhiPhucVu.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtPhiPhucVu.aaFormatThousands = True
        Me.txtPhiPhucVu.aaLabel = "Phí phục vụ"
        Me.txtPhiPhucVu.aaLabelSize = 10
        Me.txtPhiPhucVu.aaLabelWidth = 100
        Me.txtPhiPhucVu.aaMultiline = False
        Me.txtPhiPhucVu.aaOnlyNumber = True
        Me.txtPhiPhucVu.aaReadOnly = False
        Me.txtPhiPhucVu.aaSelectAllFocus = True
        Me.txtPhiPhucVu.aaText = "0"
        Me.txtPhiPhucVu.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPhiPhucVu.aaVisibleText = True
        Me.txtPhiPhucVu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtPhiPhucVu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhiPhucVu.Location = New System.Drawing.Point(429, 7)
        Me.txtPhiPhucVu.Name = "txtPhiPhucVu"
        Me.txtPhiPhucVu.Size = New System.Drawing.Size(161, 24)
        Me.txtPhiPhucVu.TabIndex = 106
        '
        'cboMaNVLap
        '
        Me.cboMaNVLap.aaAcceptNextControl = True
        Me.cboMaNVLap.aaBorderLine = False
        Me.cboMaNVLap.aaCodeWidth = 100
        Me.cboMaNVLap.aaField3 = ""
        Me.cboMaNVLap.aaField4 = ""
        Me.cboMaNVLap.aaField5 = ""
        Me.cboMaNVLap.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaNVLap.aaLabel = "NV lập phiếu"
        Me.cboMaNVLap.aaLabelWidth = 100
        Me.cboMaNVLap.aaListColWidth = "100,100,100,100"
        Me.cboMaNVLap.aaMaxDropDownItems = 6
        Me.cboMaNVLap.aaSelectIndex = -1
        Me.cboMaNVLap.aaValueCode = ""
        Me.cboMaNVLap.aaValueName = ""
        Me.cboMaNVLap.aaVisibleAddNew = False
        Me.cboMaNVLap.aaVisibleText = True
        Me.cboMaNVLap.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaNVLap.Enabled = False
        Me.cboMaNVLap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaNVLap.Location = New System.Drawing.Point(8, 122)
        Me.cboMaNVLap.Name = "cboMaNVLap"
        Me.cboMaNVLap.Size = New System.Drawing.Size(418, 24)
        Me.cboMaNVLap.TabIndex = 105
        Me.cboMaNVLap.Tag = ""
        '
        'cboNVPVu
        '
        Me.cboNVPVu.aaAcceptNextControl = True
        Me.cboNVPVu.aaBorderLine = False
        Me.cboNVPVu.aaCodeWidth = 100
        Me.cboNVPVu.aaField3 = ""
        Me.cboNVPVu.aaField4 = ""
        Me.cboNVPVu.aaField5 = ""
        Me.cboNVPVu.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboNVPVu.aaLabel = "NV phục vụ"
        Me.cboNVPVu.aaLabelWidth = 100
        Me.cboNVPVu.aaListColWidth = "100,100,100,100"
        Me.cboNVPVu.aaMaxDropDownItems = 6
        Me.cboNVPVu.aaSelectIndex = -1
        Me.cboNVPVu.aaValueCode = ""
        Me.cboNVPVu.aaValueName = ""
        Me.cboNVPVu.aaVisibleAddNew = False
        Me.cboNVPVu.aaVisibleText = True
        Me.cboNVPVu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboNVPVu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNVPVu.Location = New System.Drawing.Point(8, 99)
        Me.cboNVPVu.Name = "cboNVPVu"
        Me.cboNVPVu.Size = New System.Drawing.Size(418, 24)
        Me.cboNVPVu.TabIndex = 104
        '
        'txtTienPhiPhucVu
        '
        Me.txtTienPhiPhucVu.aaAcceptNextControl = True
        Me.txtTienPhiPhucVu.aaBorderLine = False
        Me.txtTienPhiPhucVu.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTienPhiPhucVu.aaCustomFormat = "##,##0"
        Me.txtTienPhiPhucVu.aaDecimalPoint = False
        Me.txtTienPhiPhucVu.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienPhiPhucVu.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTienPhiPhucVu.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTienPhiPhucVu.aaFormatThousands = True
        Me.txtTienPhiPhucVu.aaLabel = "%"
        Me.txtTienPhiPhucVu.aaLabelSize = 10
        Me.txtTienPhiPhucVu.aaLabelWidth = 30
        Me.txtTienPhiPhucVu.aaMultiline = False
        Me.txtTienPhiPhucVu.aaOnlyNumber = True
        Me.txtTienPhiPhucVu.aaReadOnly = False
        Me.txtTienPhiPhucVu.aaSelectAllFocus = True
        Me.txtTienPhiPhucVu.aaText = "0"
        Me.txtTienPhiPhucVu.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTienPhiPhucVu.aaVisibleText = True
        Me.txtTienPhiPhucVu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTienPhiPhucVu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienPhiPhucVu.Location = New System.Drawing.Point(590, 7)
        Me.txtTienPhiPhucVu.Name = "txtTienPhiPhucVu"
        Me.txtTienPhiPhucVu.Size = New System.Drawing.Size(190, 24)
        Me.txtTienPhiPhucVu.TabIndex = 107
        '
        'txtTongTien
        '
        Me.txtTongTien.aaAcceptNextControl = True
        Me.txtTongTien.aaBorderLine = False
        Me.txtTongTien.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTongTien.aaCustomFormat = "##,##0"
        Me.txtTongTien.aaDecimalPoint = False
        Me.txtTongTien.aaFontText = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTongTien.aaForeColor = System.Drawing.Color.Red
        Me.txtTongTien.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTongTien.aaFormatThousands = True
        Me.txtTongTien.aaLabel = "Tổng cộng"
        Me.txtTongTien.aaLabelSize = 10
        Me.txtTongTien.aaLabelWidth = 100
        Me.txtTongTien.aaMultiline = False
        Me.txtTongTien.aaOnlyNumber = True
        Me.txtTongTien.aaReadOnly = True
        Me.txtTongTien.aaSelectAllFocus = True
        Me.txtTongTien.aaText = "0"
        Me.txtTongTien.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTongTien.aaVisibleText = True
        Me.txtTongTien.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTongTien.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTongTien.BackColor = System.Drawing.Color.Transparent
        Me.txtTongTien.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTongTien.ForeColor = System.Drawing.Color.Black
        Me.txtTongTien.Location = New System.Drawing.Point(429, 156)
        Me.txtTongTien.Name = "txtTongTien"
        Me.txtTongTien.Size = New System.Drawing.Size(351, 32)
        Me.txtTongTien.TabIndex = 120
        '
        'txtTienHang
        '
        Me.txtTienHang.aaAcceptNextControl = True
        Me.txtTienHang.aaBorderLine = False
        Me.txtTienHang.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTienHang.aaCustomFormat = "##,##0"
        Me.txtTienHang.aaDecimalPoint = False
        Me.txtTienHang.aaFontText = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTienHang.aaForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTienHang.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTienHang.aaFormatThousands = True
        Me.txtTienHang.aaLabel = "Tổng tiền"
        Me.txtTienHang.aaLabelSize = 10
        Me.txtTienHang.aaLabelWidth = 100
        Me.txtTienHang.aaMultiline = False
        Me.txtTienHang.aaOnlyNumber = True
        Me.txtTienHang.aaReadOnly = True
        Me.txtTienHang.aaSelectAllFocus = True
        Me.txtTienHang.aaText = "0"
        Me.txtTienHang.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTienHang.aaVisibleText = True
        Me.txtTienHang.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTienHang.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTienHang.BackColor = System.Drawing.Color.Transparent
        Me.txtTienHang.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienHang.ForeColor = System.Drawing.Color.Black
        Me.txtTienHang.Location = New System.Drawing.Point(429, 75)
        Me.txtTienHang.Name = "txtTienHang"
        Me.txtTienHang.Size = New System.Drawing.Size(351, 26)
        Me.txtTienHang.TabIndex = 115
        '
        'cboThueSuat
        '
        Me.cboThueSuat.aaAcceptNextControl = True
        Me.cboThueSuat.aaBorderLine = False
        Me.cboThueSuat.aaCodeWidth = 50
        Me.cboThueSuat.aaField3 = ""
        Me.cboThueSuat.aaField4 = ""
        Me.cboThueSuat.aaField5 = ""
        Me.cboThueSuat.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboThueSuat.aaLabel = "VAT"
        Me.cboThueSuat.aaLabelWidth = 100
        Me.cboThueSuat.aaListColWidth = "100,100,100,100"
        Me.cboThueSuat.aaMaxDropDownItems = 4
        Me.cboThueSuat.aaSelectIndex = -1
        Me.cboThueSuat.aaValueCode = ""
        Me.cboThueSuat.aaValueName = ""
        Me.cboThueSuat.aaVisibleAddNew = False
        Me.cboThueSuat.aaVisibleText = True
        Me.cboThueSuat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboThueSuat.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboThueSuat.BackColor = System.Drawing.Color.Transparent
        Me.cboThueSuat.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboThueSuat.ForeColor = System.Drawing.Color.Black
        Me.cboThueSuat.Location = New System.Drawing.Point(429, 129)
        Me.cboThueSuat.Name = "cboThueSuat"
        Me.cboThueSuat.Size = New System.Drawing.Size(184, 28)
        Me.cboThueSuat.TabIndex = 118
        Me.cboThueSuat.Tag = ""
        '
        'txtCK
        '
        Me.txtCK.aaAcceptNextControl = True
        Me.txtCK.aaBorderLine = False
        Me.txtCK.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtCK.aaCustomFormat = "##,##0.##"
        Me.txtCK.aaDecimalPoint = True
        Me.txtCK.aaFontText = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtCK.aaForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtCK.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtCK.aaFormatThousands = True
        Me.txtCK.aaLabel = "Chiết khấu"
        Me.txtCK.aaLabelSize = 10
        Me.txtCK.aaLabelWidth = 100
        Me.txtCK.aaMultiline = False
        Me.txtCK.aaOnlyNumber = True
        Me.txtCK.aaReadOnly = False
        Me.txtCK.aaSelectAllFocus = True
        Me.txtCK.aaText = "0"
        Me.txtCK.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCK.aaVisibleText = True
        Me.txtCK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCK.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtCK.BackColor = System.Drawing.Color.Transparent
        Me.txtCK.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCK.ForeColor = System.Drawing.Color.Black
        Me.txtCK.Location = New System.Drawing.Point(429, 100)
        Me.txtCK.Name = "txtCK"
        Me.txtCK.Size = New System.Drawing.Size(184, 31)
        Me.txtCK.TabIndex = 116
        '
        'txtTienCK
        '
        Me.txtTienCK.aaAcceptNextControl = True
        Me.txtTienCK.aaBorderLine = False
        Me.txtTienCK.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTienCK.aaCustomFormat = "##,##0"
        Me.txtTienCK.aaDecimalPoint = False
        Me.txtTienCK.aaFontText = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTienCK.aaForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTienCK.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTienCK.aaFormatThousands = True
        Me.txtTienCK.aaLabel = "%"
        Me.txtTienCK.aaLabelSize = 10
        Me.txtTienCK.aaLabelWidth = 30
        Me.txtTienCK.aaMultiline = False
        Me.txtTienCK.aaOnlyNumber = True
        Me.txtTienCK.aaReadOnly = False
        Me.txtTienCK.aaSelectAllFocus = True
        Me.txtTienCK.aaText = "0"
        Me.txtTienCK.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTienCK.aaVisibleText = True
        Me.txtTienCK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTienCK.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTienCK.BackColor = System.Drawing.Color.Transparent
        Me.txtTienCK.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienCK.ForeColor = System.Drawing.Color.Black
        Me.txtTienCK.Location = New System.Drawing.Point(612, 100)
        Me.txtTienCK.Name = "txtTienCK"
        Me.txtTienCK.Size = New System.Drawing.Size(168, 29)
        Me.txtTienCK.TabIndex = 117
        '
        'txtTienThue
        '
        Me.txtTienThue.aaAcceptNextControl = True
        Me.txtTienThue.aaBorderLine = False
        Me.txtTienThue.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTienThue.aaCustomFormat = "##,##0"
        Me.txtTienThue.aaDecimalPoint = False
        Me.txtTienThue.aaFontText = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTienThue.aaForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTienThue.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTienThue.aaFormatThousands = True
        Me.txtTienThue.aaLabel = "%"
        Me.txtTienThue.aaLabelSize = 10
        Me.txtTienThue.aaLabelWidth = 30
        Me.txtTienThue.aaMultiline = False
        Me.txtTienThue.aaOnlyNumber = True
        Me.txtTienThue.aaReadOnly = True
        Me.txtTienThue.aaSelectAllFocus = True
        Me.txtTienThue.aaText = "0"
        Me.txtTienThue.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTienThue.aaVisibleText = True
        Me.txtTienThue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTienThue.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTienThue.BackColor = System.Drawing.Color.Transparent
        Me.txtTienThue.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienThue.ForeColor = System.Drawing.Color.Black
        Me.txtTienThue.Location = New System.Drawing.Point(612, 128)
        Me.txtTienThue.Name = "txtTienThue"
        Me.txtTienThue.Size = New System.Drawing.Size(168, 29)
        Me.txtTienThue.TabIndex = 119
        '
        'g
        '
        Me.g.aaColNotNull = ""
        Me.g.aaCopy = False
        Me.g.aaPaste = False
        Me.g.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.g.ColumnInfo = resources.GetString("g.ColumnInfo")
        Me.g.DragMode = C1.Win.C1FlexGrid.DragModeEnum.AutomaticMove
        Me.g.ExtendLastCol = True
        Me.g.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.g.Location = New System.Drawing.Point(8, 247)
        Me.g.Name = "g"
        Me.g.Rows.DefaultSize = 20
        Me.g.Size = New System.Drawing.Size(778, 280)
        Me.g.StyleInfo = resources.GetString("g.StyleInfo")
        Me.g.TabIndex = 121
        '
        'btnF5
        '
        Me.btnF5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF5.Image = CType(resources.GetObject("btnF5.Image"), System.Drawing.Image)
        Me.btnF5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF5.Location = New System.Drawing.Point(612, 534)
        Me.btnF5.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF5.Name = "btnF5"
        Me.btnF5.Size = New System.Drawing.Size(64, 25)
        Me.btnF5.TabIndex = 215
        Me.btnF5.Text = "Xoá"
        Me.btnF5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF5, "F5")
        Me.btnF5.UseVisualStyleBackColor = True
        '
        'btnF9
        '
        Me.btnF9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF9.Image = CType(resources.GetObject("btnF9.Image"), System.Drawing.Image)
        Me.btnF9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF9.Location = New System.Drawing.Point(508, 534)
        Me.btnF9.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnF9.Name = "btnF9"
        Me.btnF9.Size = New System.Drawing.Size(64, 25)
        Me.btnF9.TabIndex = 216
        Me.btnF9.Text = "In h.đơn"
        Me.btnF9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF9, "F9")
        Me.btnF9.UseVisualStyleBackColor = True
        '
        'txtSoKhachHang
        '
        Me.txtSoKhachHang.aaAcceptNextControl = True
        Me.txtSoKhachHang.aaBorderLine = False
        Me.txtSoKhachHang.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtSoKhachHang.aaCustomFormat = "##,##0.########"
        Me.txtSoKhachHang.aaDecimalPoint = False
        Me.txtSoKhachHang.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSoKhachHang.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSoKhachHang.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtSoKhachHang.aaFormatThousands = False
        Me.txtSoKhachHang.aaLabel = "Số KH"
        Me.txtSoKhachHang.aaLabelSize = 10
        Me.txtSoKhachHang.aaLabelWidth = 100
        Me.txtSoKhachHang.aaMultiline = False
        Me.txtSoKhachHang.aaOnlyNumber = True
        Me.txtSoKhachHang.aaReadOnly = True
        Me.txtSoKhachHang.aaSelectAllFocus = True
        Me.txtSoKhachHang.aaText = "0"
        Me.txtSoKhachHang.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSoKhachHang.aaVisibleText = True
        Me.txtSoKhachHang.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtSoKhachHang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSoKhachHang.Location = New System.Drawing.Point(8, 53)
        Me.txtSoKhachHang.Name = "txtSoKhachHang"
        Me.txtSoKhachHang.Size = New System.Drawing.Size(233, 24)
        Me.txtSoKhachHang.TabIndex = 224
        '
        'dtpNgayHT
        '
        Me.dtpNgayHT.aaAcceptNextControl = True
        Me.dtpNgayHT.aaBorderLine = False
        Me.dtpNgayHT.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayHT.aaLabel = "Ngày HT"
        Me.dtpNgayHT.aaLabelWidth = 70
        Me.dtpNgayHT.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2012, 4, 4, 0, 0, 0, 0), New Date(2012, 4, 4, 0, 0, 0, 0))
        Me.dtpNgayHT.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayHT.aaVisibleText = True
        Me.dtpNgayHT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayHT.Enabled = False
        Me.dtpNgayHT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayHT.Location = New System.Drawing.Point(247, 53)
        Me.dtpNgayHT.Name = "dtpNgayHT"
        Me.dtpNgayHT.Size = New System.Drawing.Size(179, 24)
        Me.dtpNgayHT.TabIndex = 231
        '
        'txtMaKV
        '
        Me.txtMaKV.aaAcceptNextControl = True
        Me.txtMaKV.aaBorderLine = False
        Me.txtMaKV.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtMaKV.aaCustomFormat = "##,##0.########"
        Me.txtMaKV.aaDecimalPoint = False
        Me.txtMaKV.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaKV.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaKV.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtMaKV.aaFormatThousands = False
        Me.txtMaKV.aaLabel = "Khu vực"
        Me.txtMaKV.aaLabelSize = 10
        Me.txtMaKV.aaLabelWidth = 100
        Me.txtMaKV.aaMultiline = False
        Me.txtMaKV.aaOnlyNumber = False
        Me.txtMaKV.aaReadOnly = False
        Me.txtMaKV.aaSelectAllFocus = True
        Me.txtMaKV.aaText = ""
        Me.txtMaKV.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtMaKV.aaVisibleText = True
        Me.txtMaKV.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtMaKV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaKV.Location = New System.Drawing.Point(8, 191)
        Me.txtMaKV.Name = "txtMaKV"
        Me.txtMaKV.Size = New System.Drawing.Size(207, 24)
        Me.txtMaKV.TabIndex = 239
        '
        'txtMaBan
        '
        Me.txtMaBan.aaAcceptNextControl = True
        Me.txtMaBan.aaBorderLine = False
        Me.txtMaBan.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtMaBan.aaCustomFormat = "##,##0.########"
        Me.txtMaBan.aaDecimalPoint = False
        Me.txtMaBan.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaBan.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaBan.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtMaBan.aaFormatThousands = False
        Me.txtMaBan.aaLabel = "Bàn"
        Me.txtMaBan.aaLabelSize = 10
        Me.txtMaBan.aaLabelWidth = 100
        Me.txtMaBan.aaMultiline = False
        Me.txtMaBan.aaOnlyNumber = False
        Me.txtMaBan.aaReadOnly = False
        Me.txtMaBan.aaSelectAllFocus = True
        Me.txtMaBan.aaText = ""
        Me.txtMaBan.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtMaBan.aaVisibleText = True
        Me.txtMaBan.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtMaBan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaBan.Location = New System.Drawing.Point(219, 191)
        Me.txtMaBan.Name = "txtMaBan"
        Me.txtMaBan.Size = New System.Drawing.Size(207, 24)
        Me.txtMaBan.TabIndex = 240
        '
        'lblGioVao
        '
        Me.lblGioVao.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.lblGioVao.ForeColor = System.Drawing.Color.Blue
        Me.lblGioVao.Location = New System.Drawing.Point(85, 221)
        Me.lblGioVao.Name = "lblGioVao"
        Me.lblGioVao.Size = New System.Drawing.Size(341, 19)
        Me.lblGioVao.TabIndex = 241
        Me.lblGioVao.Text = "Giờ vào:"
        Me.lblGioVao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGioInBill
        '
        Me.lblGioInBill.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.lblGioInBill.ForeColor = System.Drawing.Color.Blue
        Me.lblGioInBill.Location = New System.Drawing.Point(439, 196)
        Me.lblGioInBill.Name = "lblGioInBill"
        Me.lblGioInBill.Size = New System.Drawing.Size(341, 19)
        Me.lblGioInBill.TabIndex = 250
        Me.lblGioInBill.Text = "Giờ in bill:"
        Me.lblGioInBill.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGioLuuPhieu
        '
        Me.lblGioLuuPhieu.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.lblGioLuuPhieu.ForeColor = System.Drawing.Color.Blue
        Me.lblGioLuuPhieu.Location = New System.Drawing.Point(439, 221)
        Me.lblGioLuuPhieu.Name = "lblGioLuuPhieu"
        Me.lblGioLuuPhieu.Size = New System.Drawing.Size(341, 19)
        Me.lblGioLuuPhieu.TabIndex = 251
        Me.lblGioLuuPhieu.Text = "Giờ lưu hóa đơn:"
        Me.lblGioLuuPhieu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'S04F_ChiTietHoaDonBan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.lblGioLuuPhieu)
        Me.Controls.Add(Me.lblGioInBill)
        Me.Controls.Add(Me.lblGioVao)
        Me.Controls.Add(Me.txtGhiChu)
        Me.Controls.Add(Me.txtMaBan)
        Me.Controls.Add(Me.txtMaKV)
        Me.Controls.Add(Me.cboMaKH)
        Me.Controls.Add(Me.dtpNgayHT)
        Me.Controls.Add(Me.txtID1)
        Me.Controls.Add(Me.dtpNgayLap)
        Me.Controls.Add(Me.txtSoKhachHang)
        Me.Controls.Add(Me.btnF9)
        Me.Controls.Add(Me.btnF5)
        Me.Controls.Add(Me.g)
        Me.Controls.Add(Me.txtTongTien)
        Me.Controls.Add(Me.txtTienHang)
        Me.Controls.Add(Me.cboThueSuat)
        Me.Controls.Add(Me.txtCK)
        Me.Controls.Add(Me.txtTienCK)
        Me.Controls.Add(Me.txtTienThue)
        Me.Controls.Add(Me.cboNVChonMon)
        Me.Controls.Add(Me.cboLoaiThanhToan)
        Me.Controls.Add(Me.txtID2)
        Me.Controls.Add(Me.txtTamUng)
        Me.Controls.Add(Me.txtPhiPhucVu)
        Me.Controls.Add(Me.cboMaNVLap)
        Me.Controls.Add(Me.cboNVPVu)
        Me.Controls.Add(Me.txtTienPhiPhucVu)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.Name = "S04F_ChiTietHoaDonBan"
        Me.Text = "CHI TIET HOA DON BAN"
        Me.Controls.SetChildIndex(Me.btnESC, 0)
        Me.Controls.SetChildIndex(Me.btnF11, 0)
        Me.Controls.SetChildIndex(Me.btnF1, 0)
        Me.Controls.SetChildIndex(Me.txtTienPhiPhucVu, 0)
        Me.Controls.SetChildIndex(Me.cboNVPVu, 0)
        Me.Controls.SetChildIndex(Me.cboMaNVLap, 0)
        Me.Controls.SetChildIndex(Me.txtPhiPhucVu, 0)
        Me.Controls.SetChildIndex(Me.txtTamUng, 0)
        Me.Controls.SetChildIndex(Me.txtID2, 0)
        Me.Controls.SetChildIndex(Me.cboLoaiThanhToan, 0)
        Me.Controls.SetChildIndex(Me.cboNVChonMon, 0)
        Me.Controls.SetChildIndex(Me.txtTienThue, 0)
        Me.Controls.SetChildIndex(Me.txtTienCK, 0)
        Me.Controls.SetChildIndex(Me.txtCK, 0)
        Me.Controls.SetChildIndex(Me.cboThueSuat, 0)
        Me.Controls.SetChildIndex(Me.txtTienHang, 0)
        Me.Controls.SetChildIndex(Me.txtTongTien, 0)
        Me.Controls.SetChildIndex(Me.g, 0)
        Me.Controls.SetChildIndex(Me.btnF5, 0)
        Me.Controls.SetChildIndex(Me.btnF9, 0)
        Me.Controls.SetChildIndex(Me.txtSoKhachHang, 0)
        Me.Controls.SetChildIndex(Me.dtpNgayLap, 0)
        Me.Controls.SetChildIndex(Me.txtID1, 0)
        Me.Controls.SetChildIndex(Me.dtpNgayHT, 0)
        Me.Controls.SetChildIndex(Me.cboMaKH, 0)
        Me.Controls.SetChildIndex(Me.txtMaKV, 0)
        Me.Controls.SetChildIndex(Me.txtMaBan, 0)
        Me.Controls.SetChildIndex(Me.txtGhiChu, 0)
        Me.Controls.SetChildIndex(Me.lblGioVao, 0)
        Me.Controls.SetChildIndex(Me.lblGioInBill, 0)
        Me.Controls.SetChildIndex(Me.lblGioLuuPhieu, 0)
        CType(Me.g, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboNVChonMon As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboLoaiThanhToan As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtID2 As sg_Controls.sg_TextBox
    Friend WithEvents cboMaKH As sg_Controls.sg_ComboTwoCol
    Friend WithEvents dtpNgayLap As sg_Controls.sg_DateTimePicker
    Friend WithEvents txtID1 As sg_Controls.sg_TextBox
    Friend WithEvents txtGhiChu As sg_Controls.sg_TextBox
    Friend WithEvents txtTamUng As sg_Controls.sg_TextBox
    Friend WithEvents txtPhiPhucVu As sg_Controls.sg_TextBox
    Friend WithEvents cboMaNVLap As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboNVPVu As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtTienPhiPhucVu As sg_Controls.sg_TextBox
    Friend WithEvents txtTongTien As sg_Controls.sg_TextBox
    Friend WithEvents txtTienHang As sg_Controls.sg_TextBox
    Friend WithEvents cboThueSuat As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtCK As sg_Controls.sg_TextBox
    Friend WithEvents txtTienCK As sg_Controls.sg_TextBox
    Friend WithEvents txtTienThue As sg_Controls.sg_TextBox
    Friend WithEvents g As sg_Controls.sg_Grid
    Public WithEvents btnF5 As System.Windows.Forms.Button
    Public WithEvents btnF9 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtSoKhachHang As sg_Controls.sg_TextBox
    Friend WithEvents dtpNgayHT As sg_Controls.sg_DateTimePicker
    Friend WithEvents txtMaKV As sg_Controls.sg_TextBox
    Friend WithEvents txtMaBan As sg_Controls.sg_TextBox
    Friend WithEvents lblGioVao As System.Windows.Forms.Label
    Friend WithEvents lblGioInBill As System.Windows.Forms.Label
    Friend WithEvents lblGioLuuPhieu As System.Windows.Forms.Label
End Class
