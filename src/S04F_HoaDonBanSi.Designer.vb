Partial Class S04F_HoaDonBanSi
    Inherits sys_InheritsForm.Template_4

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(S04F_HoaDonBanSi))
        Me.btnF3 = New System.Windows.Forms.Button()
        Me.btnF2 = New System.Windows.Forms.Button()
        Me.btnF4 = New System.Windows.Forms.Button()
        Me.btnF5 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnF9 = New System.Windows.Forms.Button()
        Me.btnTimHD = New System.Windows.Forms.Button()
        Me.txtID1 = New sg_Controls.sg_TextBox()
        Me.txtTongTien = New sg_Controls.sg_TextBox()
        Me.txtTienHang = New sg_Controls.sg_TextBox()
        Me.txtChiPhi = New sg_Controls.sg_TextBox()
        Me.txtTienCK = New sg_Controls.sg_TextBox()
        Me.txtCK = New sg_Controls.sg_TextBox()
        Me.txtTienThue = New sg_Controls.sg_TextBox()
        Me.cboThueSuat = New sg_Controls.sg_ComboTwoCol()
        Me.g = New sg_Controls.sg_Grid()
        Me.txtSoHoaDon = New sg_Controls.sg_TextBox()
        Me.txtID2 = New sg_Controls.sg_TextBox()
        Me.dtpNgayHoaDon = New sg_Controls.sg_DateTimePicker()
        Me.txtGhiChu = New sg_Controls.sg_TextBox()
        Me.txtSoSeri = New sg_Controls.sg_TextBox()
        Me.txtDienThoai = New sg_Controls.sg_TextBox()
        Me.txtDiaChi = New sg_Controls.sg_TextBox()
        Me.cboMaKH = New sg_Controls.sg_ComboTwoCol()
        Me.cboMaNVKD = New sg_Controls.sg_ComboTwoCol()
        Me.dtpNgayHT = New sg_Controls.sg_DateTimePicker()
        Me.cboMaNVLap = New sg_Controls.sg_ComboTwoCol()
        Me.dtpNgayLap = New sg_Controls.sg_DateTimePicker()
        Me.txtMaHopDong = New sg_Controls.sg_TextBox()
        Me.txtMaHopDong2 = New sg_Controls.sg_TextBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.cboNVChonMon = New sg_Controls.sg_ComboTwoCol()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboNVPVu = New sg_Controls.sg_ComboTwoCol()
        Me.cboLoaiThanhToan = New sg_Controls.sg_ComboTwoCol()
        Me.chkBarcode = New sg_Controls.sg_CheckBox()
        Me.chkSTTien = New sg_Controls.sg_CheckBox()
        Me.lnkRefesh = New System.Windows.Forms.LinkLabel()
        Me.LnkKhoaSo = New System.Windows.Forms.LinkLabel()
        Me.chkKhoaSo = New sg_Controls.sg_CheckBox()
        CType(Me.g, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnF1
        '
        Me.btnF1.TabIndex = 15
        '
        'btnF11
        '
        Me.btnF11.Location = New System.Drawing.Point(739, -1)
        Me.btnF11.TabIndex = 16
        '
        'btnESC
        '
        Me.btnESC.Location = New System.Drawing.Point(714, 535)
        Me.btnESC.TabIndex = 14
        '
        'btnF3
        '
        Me.btnF3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF3.Image = CType(resources.GetObject("btnF3.Image"), System.Drawing.Image)
        Me.btnF3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF3.Location = New System.Drawing.Point(355, 535)
        Me.btnF3.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF3.Name = "btnF3"
        Me.btnF3.Size = New System.Drawing.Size(64, 25)
        Me.btnF3.TabIndex = 9
        Me.btnF3.Text = "Thêm mới"
        Me.btnF3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF3, "F3")
        Me.btnF3.UseVisualStyleBackColor = True
        '
        'btnF2
        '
        Me.btnF2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF2.Image = CType(resources.GetObject("btnF2.Image"), System.Drawing.Image)
        Me.btnF2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF2.Location = New System.Drawing.Point(483, 535)
        Me.btnF2.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF2.Name = "btnF2"
        Me.btnF2.Size = New System.Drawing.Size(64, 25)
        Me.btnF2.TabIndex = 11
        Me.btnF2.Text = "Sửa"
        Me.btnF2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF2, "F2")
        Me.btnF2.UseVisualStyleBackColor = True
        '
        'btnF4
        '
        Me.btnF4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF4.Image = CType(resources.GetObject("btnF4.Image"), System.Drawing.Image)
        Me.btnF4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF4.Location = New System.Drawing.Point(419, 535)
        Me.btnF4.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF4.Name = "btnF4"
        Me.btnF4.Size = New System.Drawing.Size(64, 25)
        Me.btnF4.TabIndex = 10
        Me.btnF4.Text = "Lưu"
        Me.btnF4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF4, "F4")
        Me.btnF4.UseVisualStyleBackColor = True
        '
        'btnF5
        '
        Me.btnF5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF5.Image = CType(resources.GetObject("btnF5.Image"), System.Drawing.Image)
        Me.btnF5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF5.Location = New System.Drawing.Point(547, 535)
        Me.btnF5.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF5.Name = "btnF5"
        Me.btnF5.Size = New System.Drawing.Size(64, 25)
        Me.btnF5.TabIndex = 12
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
        Me.btnF9.Location = New System.Drawing.Point(623, 535)
        Me.btnF9.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnF9.Name = "btnF9"
        Me.btnF9.Size = New System.Drawing.Size(65, 25)
        Me.btnF9.TabIndex = 13
        Me.btnF9.Text = "In ấn"
        Me.btnF9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF9, "F9")
        Me.btnF9.UseVisualStyleBackColor = True
        '
        'btnTimHD
        '
        Me.btnTimHD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTimHD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTimHD.Image = CType(resources.GetObject("btnTimHD.Image"), System.Drawing.Image)
        Me.btnTimHD.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTimHD.Location = New System.Drawing.Point(266, 302)
        Me.btnTimHD.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnTimHD.Name = "btnTimHD"
        Me.btnTimHD.Size = New System.Drawing.Size(34, 22)
        Me.btnTimHD.TabIndex = 6
        Me.btnTimHD.TabStop = False
        Me.btnTimHD.Text = "Tìm hợp đồng"
        Me.btnTimHD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnTimHD, "F6")
        Me.btnTimHD.UseVisualStyleBackColor = True
        Me.btnTimHD.Visible = False
        '
        'txtID1
        '
        Me.txtID1.aaAcceptNextControl = True
        Me.txtID1.aaBorderLine = False
        Me.txtID1.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtID1.aaCustomFormat = "##,##0.########"
        Me.txtID1.aaDecimalPoint = False
        Me.txtID1.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtID1.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtID1.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtID1.aaFormatThousands = False
        Me.txtID1.aaLabel = "Mã phiếu(ẩn)"
        Me.txtID1.aaLabelSize = 10
        Me.txtID1.aaLabelWidth = 90
        Me.txtID1.aaMultiline = False
        Me.txtID1.aaOnlyNumber = False
        Me.txtID1.aaReadOnly = False
        Me.txtID1.aaSelectAllFocus = True
        Me.txtID1.aaText = ""
        Me.txtID1.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtID1.aaVisibleText = True
        Me.txtID1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtID1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID1.Location = New System.Drawing.Point(102, 331)
        Me.txtID1.Name = "txtID1"
        Me.txtID1.Size = New System.Drawing.Size(198, 24)
        Me.txtID1.TabIndex = 28
        Me.txtID1.TabStop = False
        Me.txtID1.Tag = "l"
        Me.txtID1.Visible = False
        '
        'txtTongTien
        '
        Me.txtTongTien.aaAcceptNextControl = True
        Me.txtTongTien.aaBorderLine = False
        Me.txtTongTien.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTongTien.aaCustomFormat = "##,##0.########"
        Me.txtTongTien.aaDecimalPoint = False
        Me.txtTongTien.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTongTien.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTongTien.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTongTien.aaFormatThousands = True
        Me.txtTongTien.aaLabel = "Tổng tiền trả"
        Me.txtTongTien.aaLabelSize = 10
        Me.txtTongTien.aaLabelWidth = 90
        Me.txtTongTien.aaMultiline = False
        Me.txtTongTien.aaOnlyNumber = True
        Me.txtTongTien.aaReadOnly = True
        Me.txtTongTien.aaSelectAllFocus = True
        Me.txtTongTien.aaText = "0"
        Me.txtTongTien.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTongTien.aaVisibleText = True
        Me.txtTongTien.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTongTien.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTongTien.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTongTien.Location = New System.Drawing.Point(505, 505)
        Me.txtTongTien.Name = "txtTongTien"
        Me.txtTongTien.Size = New System.Drawing.Size(268, 24)
        Me.txtTongTien.TabIndex = 8
        '
        'txtTienHang
        '
        Me.txtTienHang.aaAcceptNextControl = True
        Me.txtTienHang.aaBorderLine = False
        Me.txtTienHang.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTienHang.aaCustomFormat = "##,##0.########"
        Me.txtTienHang.aaDecimalPoint = False
        Me.txtTienHang.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTienHang.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTienHang.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTienHang.aaFormatThousands = True
        Me.txtTienHang.aaLabel = "Tiền hàng"
        Me.txtTienHang.aaLabelSize = 10
        Me.txtTienHang.aaLabelWidth = 80
        Me.txtTienHang.aaMultiline = False
        Me.txtTienHang.aaOnlyNumber = True
        Me.txtTienHang.aaReadOnly = True
        Me.txtTienHang.aaSelectAllFocus = True
        Me.txtTienHang.aaText = "0"
        Me.txtTienHang.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTienHang.aaVisibleText = True
        Me.txtTienHang.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTienHang.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTienHang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienHang.Location = New System.Drawing.Point(266, 459)
        Me.txtTienHang.Name = "txtTienHang"
        Me.txtTienHang.Size = New System.Drawing.Size(233, 24)
        Me.txtTienHang.TabIndex = 3
        '
        'txtChiPhi
        '
        Me.txtChiPhi.aaAcceptNextControl = True
        Me.txtChiPhi.aaBorderLine = False
        Me.txtChiPhi.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtChiPhi.aaCustomFormat = "##,##0.########"
        Me.txtChiPhi.aaDecimalPoint = False
        Me.txtChiPhi.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtChiPhi.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtChiPhi.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtChiPhi.aaFormatThousands = True
        Me.txtChiPhi.aaLabel = "Chi phí"
        Me.txtChiPhi.aaLabelSize = 10
        Me.txtChiPhi.aaLabelWidth = 90
        Me.txtChiPhi.aaMultiline = False
        Me.txtChiPhi.aaOnlyNumber = True
        Me.txtChiPhi.aaReadOnly = False
        Me.txtChiPhi.aaSelectAllFocus = True
        Me.txtChiPhi.aaText = "0"
        Me.txtChiPhi.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtChiPhi.aaVisibleText = True
        Me.txtChiPhi.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtChiPhi.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtChiPhi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtChiPhi.Location = New System.Drawing.Point(364, 344)
        Me.txtChiPhi.Name = "txtChiPhi"
        Me.txtChiPhi.Size = New System.Drawing.Size(135, 24)
        Me.txtChiPhi.TabIndex = 7
        Me.txtChiPhi.Visible = False
        '
        'txtTienCK
        '
        Me.txtTienCK.aaAcceptNextControl = True
        Me.txtTienCK.aaBorderLine = False
        Me.txtTienCK.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTienCK.aaCustomFormat = "##,##0.########"
        Me.txtTienCK.aaDecimalPoint = False
        Me.txtTienCK.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTienCK.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTienCK.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTienCK.aaFormatThousands = True
        Me.txtTienCK.aaLabel = "Tiền CK"
        Me.txtTienCK.aaLabelSize = 10
        Me.txtTienCK.aaLabelWidth = 90
        Me.txtTienCK.aaMultiline = False
        Me.txtTienCK.aaOnlyNumber = True
        Me.txtTienCK.aaReadOnly = False
        Me.txtTienCK.aaSelectAllFocus = True
        Me.txtTienCK.aaText = "0"
        Me.txtTienCK.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTienCK.aaVisibleText = True
        Me.txtTienCK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTienCK.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTienCK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienCK.Location = New System.Drawing.Point(505, 482)
        Me.txtTienCK.Name = "txtTienCK"
        Me.txtTienCK.Size = New System.Drawing.Size(268, 24)
        Me.txtTienCK.TabIndex = 6
        '
        'txtCK
        '
        Me.txtCK.aaAcceptNextControl = True
        Me.txtCK.aaBorderLine = False
        Me.txtCK.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtCK.aaCustomFormat = "##,##0.########"
        Me.txtCK.aaDecimalPoint = False
        Me.txtCK.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtCK.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCK.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtCK.aaFormatThousands = True
        Me.txtCK.aaLabel = "% CK"
        Me.txtCK.aaLabelSize = 10
        Me.txtCK.aaLabelWidth = 90
        Me.txtCK.aaMultiline = False
        Me.txtCK.aaOnlyNumber = True
        Me.txtCK.aaReadOnly = False
        Me.txtCK.aaSelectAllFocus = True
        Me.txtCK.aaText = "0"
        Me.txtCK.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCK.aaVisibleText = True
        Me.txtCK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCK.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtCK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCK.Location = New System.Drawing.Point(505, 459)
        Me.txtCK.Name = "txtCK"
        Me.txtCK.Size = New System.Drawing.Size(268, 24)
        Me.txtCK.TabIndex = 5
        '
        'txtTienThue
        '
        Me.txtTienThue.aaAcceptNextControl = True
        Me.txtTienThue.aaBorderLine = False
        Me.txtTienThue.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTienThue.aaCustomFormat = "##,##0.########"
        Me.txtTienThue.aaDecimalPoint = False
        Me.txtTienThue.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTienThue.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTienThue.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTienThue.aaFormatThousands = True
        Me.txtTienThue.aaLabel = "Tiền thuế"
        Me.txtTienThue.aaLabelSize = 10
        Me.txtTienThue.aaLabelWidth = 80
        Me.txtTienThue.aaMultiline = False
        Me.txtTienThue.aaOnlyNumber = True
        Me.txtTienThue.aaReadOnly = True
        Me.txtTienThue.aaSelectAllFocus = True
        Me.txtTienThue.aaText = "0"
        Me.txtTienThue.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTienThue.aaVisibleText = True
        Me.txtTienThue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTienThue.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTienThue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienThue.Location = New System.Drawing.Point(266, 482)
        Me.txtTienThue.Name = "txtTienThue"
        Me.txtTienThue.Size = New System.Drawing.Size(233, 24)
        Me.txtTienThue.TabIndex = 4
        '
        'cboThueSuat
        '
        Me.cboThueSuat.aaAcceptNextControl = True
        Me.cboThueSuat.aaBorderLine = False
        Me.cboThueSuat.aaCodeWidth = 100
        Me.cboThueSuat.aaField3 = ""
        Me.cboThueSuat.aaField4 = ""
        Me.cboThueSuat.aaField5 = ""
        Me.cboThueSuat.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboThueSuat.aaLabel = "Thuế suất"
        Me.cboThueSuat.aaLabelWidth = 80
        Me.cboThueSuat.aaListColWidth = "100,100,100,100"
        Me.cboThueSuat.aaMaxDropDownItems = 3
        Me.cboThueSuat.aaSelectIndex = -1
        Me.cboThueSuat.aaValueCode = ""
        Me.cboThueSuat.aaValueName = ""
        Me.cboThueSuat.aaVisibleAddNew = False
        Me.cboThueSuat.aaVisibleText = True
        Me.cboThueSuat.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboThueSuat.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboThueSuat.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.cboThueSuat.Location = New System.Drawing.Point(6, 459)
        Me.cboThueSuat.Name = "cboThueSuat"
        Me.cboThueSuat.Size = New System.Drawing.Size(252, 24)
        Me.cboThueSuat.TabIndex = 2
        '
        'g
        '
        Me.g.aaColNotNull = "MaHang"
        Me.g.aaCopy = False
        Me.g.aaPaste = False
        Me.g.AllowAddNew = True
        Me.g.AllowDelete = True
        Me.g.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.g.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.g.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.g.ColumnInfo = resources.GetString("g.ColumnInfo")
        Me.g.DragMode = C1.Win.C1FlexGrid.DragModeEnum.Manual
        Me.g.ExtendLastCol = True
        Me.g.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.g.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.g.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.g.Location = New System.Drawing.Point(1, 125)
        Me.g.Name = "g"
        Me.g.Rows.DefaultSize = 20
        Me.g.Size = New System.Drawing.Size(779, 328)
        Me.g.StyleInfo = resources.GetString("g.StyleInfo")
        Me.g.TabIndex = 1
        '
        'txtSoHoaDon
        '
        Me.txtSoHoaDon.aaAcceptNextControl = True
        Me.txtSoHoaDon.aaBorderLine = False
        Me.txtSoHoaDon.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtSoHoaDon.aaCustomFormat = "##,##0.########"
        Me.txtSoHoaDon.aaDecimalPoint = False
        Me.txtSoHoaDon.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtSoHoaDon.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSoHoaDon.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtSoHoaDon.aaFormatThousands = False
        Me.txtSoHoaDon.aaLabel = "Số H.Đơn"
        Me.txtSoHoaDon.aaLabelSize = 10
        Me.txtSoHoaDon.aaLabelWidth = 100
        Me.txtSoHoaDon.aaMultiline = False
        Me.txtSoHoaDon.aaOnlyNumber = False
        Me.txtSoHoaDon.aaReadOnly = False
        Me.txtSoHoaDon.aaSelectAllFocus = True
        Me.txtSoHoaDon.aaText = ""
        Me.txtSoHoaDon.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSoHoaDon.aaVisibleText = True
        Me.txtSoHoaDon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSoHoaDon.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtSoHoaDon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSoHoaDon.Location = New System.Drawing.Point(234, 212)
        Me.txtSoHoaDon.Name = "txtSoHoaDon"
        Me.txtSoHoaDon.Size = New System.Drawing.Size(125, 24)
        Me.txtSoHoaDon.TabIndex = 1
        Me.txtSoHoaDon.Visible = False
        '
        'txtID2
        '
        Me.txtID2.aaAcceptNextControl = True
        Me.txtID2.aaBorderLine = False
        Me.txtID2.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtID2.aaCustomFormat = "##,##0.########"
        Me.txtID2.aaDecimalPoint = False
        Me.txtID2.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtID2.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtID2.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtID2.aaFormatThousands = False
        Me.txtID2.aaLabel = "Mã phiếu"
        Me.txtID2.aaLabelSize = 10
        Me.txtID2.aaLabelWidth = 100
        Me.txtID2.aaMultiline = False
        Me.txtID2.aaOnlyNumber = False
        Me.txtID2.aaReadOnly = False
        Me.txtID2.aaSelectAllFocus = True
        Me.txtID2.aaText = ""
        Me.txtID2.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtID2.aaVisibleText = True
        Me.txtID2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtID2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtID2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID2.Location = New System.Drawing.Point(5, 5)
        Me.txtID2.Name = "txtID2"
        Me.txtID2.Size = New System.Drawing.Size(368, 24)
        Me.txtID2.TabIndex = 0
        '
        'dtpNgayHoaDon
        '
        Me.dtpNgayHoaDon.aaAcceptNextControl = True
        Me.dtpNgayHoaDon.aaBorderLine = False
        Me.dtpNgayHoaDon.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayHoaDon.aaLabel = "Ngày h.đơn"
        Me.dtpNgayHoaDon.aaLabelWidth = 100
        Me.dtpNgayHoaDon.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2012, 6, 20, 0, 0, 0, 0), New Date(2012, 6, 20, 0, 0, 0, 0))
        Me.dtpNgayHoaDon.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayHoaDon.aaVisibleText = True
        Me.dtpNgayHoaDon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpNgayHoaDon.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayHoaDon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayHoaDon.Location = New System.Drawing.Point(234, 235)
        Me.dtpNgayHoaDon.Name = "dtpNgayHoaDon"
        Me.dtpNgayHoaDon.Size = New System.Drawing.Size(101, 24)
        Me.dtpNgayHoaDon.TabIndex = 2
        Me.dtpNgayHoaDon.Visible = False
        '
        'txtGhiChu
        '
        Me.txtGhiChu.aaAcceptNextControl = True
        Me.txtGhiChu.aaBorderLine = False
        Me.txtGhiChu.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtGhiChu.aaCustomFormat = "##,##0.########"
        Me.txtGhiChu.aaDecimalPoint = False
        Me.txtGhiChu.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtGhiChu.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGhiChu.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtGhiChu.aaFormatThousands = False
        Me.txtGhiChu.aaLabel = "Diễn giải"
        Me.txtGhiChu.aaLabelSize = 10
        Me.txtGhiChu.aaLabelWidth = 100
        Me.txtGhiChu.aaMultiline = False
        Me.txtGhiChu.aaOnlyNumber = False
        Me.txtGhiChu.aaReadOnly = False
        Me.txtGhiChu.aaSelectAllFocus = True
        Me.txtGhiChu.aaText = ""
        Me.txtGhiChu.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtGhiChu.aaVisibleText = True
        Me.txtGhiChu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGhiChu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtGhiChu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGhiChu.Location = New System.Drawing.Point(7, 73)
        Me.txtGhiChu.Name = "txtGhiChu"
        Me.txtGhiChu.Size = New System.Drawing.Size(372, 24)
        Me.txtGhiChu.TabIndex = 3
        '
        'txtSoSeri
        '
        Me.txtSoSeri.aaAcceptNextControl = True
        Me.txtSoSeri.aaBorderLine = False
        Me.txtSoSeri.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtSoSeri.aaCustomFormat = "##,##0.########"
        Me.txtSoSeri.aaDecimalPoint = False
        Me.txtSoSeri.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtSoSeri.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSoSeri.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtSoSeri.aaFormatThousands = False
        Me.txtSoSeri.aaLabel = "Số seri"
        Me.txtSoSeri.aaLabelSize = 10
        Me.txtSoSeri.aaLabelWidth = 100
        Me.txtSoSeri.aaMultiline = False
        Me.txtSoSeri.aaOnlyNumber = False
        Me.txtSoSeri.aaReadOnly = False
        Me.txtSoSeri.aaSelectAllFocus = True
        Me.txtSoSeri.aaText = ""
        Me.txtSoSeri.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSoSeri.aaVisibleText = True
        Me.txtSoSeri.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSoSeri.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtSoSeri.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSoSeri.Location = New System.Drawing.Point(234, 189)
        Me.txtSoSeri.Name = "txtSoSeri"
        Me.txtSoSeri.Size = New System.Drawing.Size(140, 24)
        Me.txtSoSeri.TabIndex = 0
        Me.txtSoSeri.Visible = False
        '
        'txtDienThoai
        '
        Me.txtDienThoai.aaAcceptNextControl = True
        Me.txtDienThoai.aaBorderLine = False
        Me.txtDienThoai.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtDienThoai.aaCustomFormat = "##,##0.########"
        Me.txtDienThoai.aaDecimalPoint = False
        Me.txtDienThoai.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtDienThoai.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDienThoai.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtDienThoai.aaFormatThousands = False
        Me.txtDienThoai.aaLabel = "Điện thoại"
        Me.txtDienThoai.aaLabelSize = 10
        Me.txtDienThoai.aaLabelWidth = 90
        Me.txtDienThoai.aaMultiline = False
        Me.txtDienThoai.aaOnlyNumber = False
        Me.txtDienThoai.aaReadOnly = False
        Me.txtDienThoai.aaSelectAllFocus = True
        Me.txtDienThoai.aaText = ""
        Me.txtDienThoai.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDienThoai.aaVisibleText = True
        Me.txtDienThoai.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDienThoai.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtDienThoai.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDienThoai.Location = New System.Drawing.Point(547, 247)
        Me.txtDienThoai.Name = "txtDienThoai"
        Me.txtDienThoai.Size = New System.Drawing.Size(95, 24)
        Me.txtDienThoai.TabIndex = 5
        Me.txtDienThoai.Visible = False
        '
        'txtDiaChi
        '
        Me.txtDiaChi.aaAcceptNextControl = True
        Me.txtDiaChi.aaBorderLine = False
        Me.txtDiaChi.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtDiaChi.aaCustomFormat = "##,##0.########"
        Me.txtDiaChi.aaDecimalPoint = False
        Me.txtDiaChi.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtDiaChi.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiaChi.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtDiaChi.aaFormatThousands = False
        Me.txtDiaChi.aaLabel = "Địa chỉ"
        Me.txtDiaChi.aaLabelSize = 10
        Me.txtDiaChi.aaLabelWidth = 90
        Me.txtDiaChi.aaMultiline = False
        Me.txtDiaChi.aaOnlyNumber = False
        Me.txtDiaChi.aaReadOnly = False
        Me.txtDiaChi.aaSelectAllFocus = True
        Me.txtDiaChi.aaText = ""
        Me.txtDiaChi.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDiaChi.aaVisibleText = True
        Me.txtDiaChi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDiaChi.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtDiaChi.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDiaChi.Location = New System.Drawing.Point(547, 224)
        Me.txtDiaChi.Name = "txtDiaChi"
        Me.txtDiaChi.Size = New System.Drawing.Size(109, 24)
        Me.txtDiaChi.TabIndex = 4
        Me.txtDiaChi.Visible = False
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
        Me.cboMaKH.aaLabel = "Người mua"
        Me.cboMaKH.aaLabelWidth = 100
        Me.cboMaKH.aaListColWidth = "100,100,100,100"
        Me.cboMaKH.aaMaxDropDownItems = 6
        Me.cboMaKH.aaSelectIndex = -1
        Me.cboMaKH.aaValueCode = ""
        Me.cboMaKH.aaValueName = ""
        Me.cboMaKH.aaVisibleAddNew = False
        Me.cboMaKH.aaVisibleText = True
        Me.cboMaKH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaKH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaKH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaKH.Location = New System.Drawing.Point(7, 27)
        Me.cboMaKH.Name = "cboMaKH"
        Me.cboMaKH.Size = New System.Drawing.Size(372, 24)
        Me.cboMaKH.TabIndex = 1
        '
        'cboMaNVKD
        '
        Me.cboMaNVKD.aaAcceptNextControl = True
        Me.cboMaNVKD.aaBorderLine = False
        Me.cboMaNVKD.aaCodeWidth = 100
        Me.cboMaNVKD.aaField3 = ""
        Me.cboMaNVKD.aaField4 = ""
        Me.cboMaNVKD.aaField5 = ""
        Me.cboMaNVKD.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaNVKD.aaLabel = "NV KD"
        Me.cboMaNVKD.aaLabelWidth = 100
        Me.cboMaNVKD.aaListColWidth = "100,100,100,100"
        Me.cboMaNVKD.aaMaxDropDownItems = 6
        Me.cboMaNVKD.aaSelectIndex = -1
        Me.cboMaNVKD.aaValueCode = ""
        Me.cboMaNVKD.aaValueName = ""
        Me.cboMaNVKD.aaVisibleAddNew = False
        Me.cboMaNVKD.aaVisibleText = True
        Me.cboMaNVKD.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaNVKD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaNVKD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaNVKD.Location = New System.Drawing.Point(355, 235)
        Me.cboMaNVKD.Name = "cboMaNVKD"
        Me.cboMaNVKD.Size = New System.Drawing.Size(144, 24)
        Me.cboMaNVKD.TabIndex = 4
        Me.cboMaNVKD.Visible = False
        '
        'dtpNgayHT
        '
        Me.dtpNgayHT.aaAcceptNextControl = True
        Me.dtpNgayHT.aaBorderLine = False
        Me.dtpNgayHT.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayHT.aaLabel = "Ngày HT"
        Me.dtpNgayHT.aaLabelWidth = 70
        Me.dtpNgayHT.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2012, 6, 20, 0, 0, 0, 0), New Date(2012, 6, 20, 0, 0, 0, 0))
        Me.dtpNgayHT.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayHT.aaVisibleText = True
        Me.dtpNgayHT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpNgayHT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayHT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayHT.Location = New System.Drawing.Point(208, 28)
        Me.dtpNgayHT.Name = "dtpNgayHT"
        Me.dtpNgayHT.Size = New System.Drawing.Size(165, 24)
        Me.dtpNgayHT.TabIndex = 2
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
        Me.cboMaNVLap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaNVLap.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaNVLap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaNVLap.Location = New System.Drawing.Point(7, 50)
        Me.cboMaNVLap.Name = "cboMaNVLap"
        Me.cboMaNVLap.Size = New System.Drawing.Size(372, 24)
        Me.cboMaNVLap.TabIndex = 2
        '
        'dtpNgayLap
        '
        Me.dtpNgayLap.aaAcceptNextControl = True
        Me.dtpNgayLap.aaBorderLine = False
        Me.dtpNgayLap.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayLap.aaLabel = "Ngày lập"
        Me.dtpNgayLap.aaLabelWidth = 100
        Me.dtpNgayLap.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2012, 6, 20, 0, 0, 0, 0), New Date(2012, 6, 20, 0, 0, 0, 0))
        Me.dtpNgayLap.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayLap.aaVisibleText = True
        Me.dtpNgayLap.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayLap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayLap.Location = New System.Drawing.Point(5, 28)
        Me.dtpNgayLap.Name = "dtpNgayLap"
        Me.dtpNgayLap.Size = New System.Drawing.Size(203, 24)
        Me.dtpNgayLap.TabIndex = 1
        '
        'txtMaHopDong
        '
        Me.txtMaHopDong.aaAcceptNextControl = True
        Me.txtMaHopDong.aaBorderLine = False
        Me.txtMaHopDong.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtMaHopDong.aaCustomFormat = "##,##0.########"
        Me.txtMaHopDong.aaDecimalPoint = False
        Me.txtMaHopDong.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtMaHopDong.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaHopDong.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtMaHopDong.aaFormatThousands = False
        Me.txtMaHopDong.aaLabel = "HD đặt hàng"
        Me.txtMaHopDong.aaLabelSize = 10
        Me.txtMaHopDong.aaLabelWidth = 100
        Me.txtMaHopDong.aaMultiline = False
        Me.txtMaHopDong.aaOnlyNumber = False
        Me.txtMaHopDong.aaReadOnly = False
        Me.txtMaHopDong.aaSelectAllFocus = True
        Me.txtMaHopDong.aaText = ""
        Me.txtMaHopDong.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtMaHopDong.aaVisibleText = True
        Me.txtMaHopDong.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtMaHopDong.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaHopDong.Location = New System.Drawing.Point(266, 384)
        Me.txtMaHopDong.Name = "txtMaHopDong"
        Me.txtMaHopDong.Size = New System.Drawing.Size(135, 24)
        Me.txtMaHopDong.TabIndex = 139
        Me.txtMaHopDong.Tag = ""
        Me.txtMaHopDong.Visible = False
        '
        'txtMaHopDong2
        '
        Me.txtMaHopDong2.aaAcceptNextControl = True
        Me.txtMaHopDong2.aaBorderLine = False
        Me.txtMaHopDong2.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtMaHopDong2.aaCustomFormat = "##,##0.########"
        Me.txtMaHopDong2.aaDecimalPoint = False
        Me.txtMaHopDong2.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtMaHopDong2.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaHopDong2.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtMaHopDong2.aaFormatThousands = False
        Me.txtMaHopDong2.aaLabel = "HD đặt hàng"
        Me.txtMaHopDong2.aaLabelSize = 10
        Me.txtMaHopDong2.aaLabelWidth = 100
        Me.txtMaHopDong2.aaMultiline = False
        Me.txtMaHopDong2.aaOnlyNumber = False
        Me.txtMaHopDong2.aaReadOnly = True
        Me.txtMaHopDong2.aaSelectAllFocus = True
        Me.txtMaHopDong2.aaText = ""
        Me.txtMaHopDong2.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtMaHopDong2.aaVisibleText = True
        Me.txtMaHopDong2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaHopDong2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtMaHopDong2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaHopDong2.Location = New System.Drawing.Point(234, 258)
        Me.txtMaHopDong2.Name = "txtMaHopDong2"
        Me.txtMaHopDong2.Size = New System.Drawing.Size(66, 24)
        Me.txtMaHopDong2.TabIndex = 3
        Me.txtMaHopDong2.Tag = ""
        Me.txtMaHopDong2.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(1, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboNVChonMon)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtID2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboNVPVu)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpNgayLap)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpNgayHT)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.LnkKhoaSo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.chkKhoaSo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboLoaiThanhToan)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboMaKH)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtGhiChu)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboMaNVLap)
        Me.SplitContainer1.Size = New System.Drawing.Size(782, 123)
        Me.SplitContainer1.SplitterDistance = 390
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 1
        Me.SplitContainer1.TabStop = False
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
        Me.cboNVChonMon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboNVChonMon.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboNVChonMon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNVChonMon.Location = New System.Drawing.Point(5, 74)
        Me.cboNVChonMon.Name = "cboNVChonMon"
        Me.cboNVChonMon.Size = New System.Drawing.Size(368, 24)
        Me.cboNVChonMon.TabIndex = 4
        Me.cboNVChonMon.Tag = ""
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(376, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 16)
        Me.Label2.TabIndex = 129
        Me.Label2.Tag = "s,l"
        Me.Label2.Text = "*"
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
        Me.cboNVPVu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboNVPVu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboNVPVu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNVPVu.Location = New System.Drawing.Point(5, 51)
        Me.cboNVPVu.Name = "cboNVPVu"
        Me.cboNVPVu.Size = New System.Drawing.Size(368, 24)
        Me.cboNVPVu.TabIndex = 3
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
        Me.cboLoaiThanhToan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLoaiThanhToan.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboLoaiThanhToan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLoaiThanhToan.Location = New System.Drawing.Point(7, 5)
        Me.cboLoaiThanhToan.Name = "cboLoaiThanhToan"
        Me.cboLoaiThanhToan.Size = New System.Drawing.Size(372, 24)
        Me.cboLoaiThanhToan.TabIndex = 0
        Me.cboLoaiThanhToan.Tag = ""
        '
        'chkBarcode
        '
        Me.chkBarcode.aaAcceptNextControl = True
        Me.chkBarcode.aaChecked = False
        Me.chkBarcode.aaEnterNextControl = True
        Me.chkBarcode.aaLabel = "Barcode"
        Me.chkBarcode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkBarcode.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.chkBarcode.Location = New System.Drawing.Point(92, 384)
        Me.chkBarcode.Margin = New System.Windows.Forms.Padding(4)
        Me.chkBarcode.Name = "chkBarcode"
        Me.chkBarcode.Size = New System.Drawing.Size(101, 24)
        Me.chkBarcode.TabIndex = 141
        Me.chkBarcode.Tag = "N"
        Me.chkBarcode.Text = "Barcode"
        Me.chkBarcode.UseVisualStyleBackColor = True
        Me.chkBarcode.Visible = False
        '
        'chkSTTien
        '
        Me.chkSTTien.aaAcceptNextControl = True
        Me.chkSTTien.aaChecked = False
        Me.chkSTTien.aaEnterNextControl = True
        Me.chkSTTien.aaLabel = "Sửa trường tiền"
        Me.chkSTTien.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSTTien.Location = New System.Drawing.Point(317, 269)
        Me.chkSTTien.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSTTien.Name = "chkSTTien"
        Me.chkSTTien.Size = New System.Drawing.Size(150, 24)
        Me.chkSTTien.TabIndex = 145
        Me.chkSTTien.Text = "Sửa trường tiền"
        Me.chkSTTien.UseVisualStyleBackColor = True
        Me.chkSTTien.Visible = False
        '
        'lnkRefesh
        '
        Me.lnkRefesh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkRefesh.AutoSize = True
        Me.lnkRefesh.Location = New System.Drawing.Point(3, 539)
        Me.lnkRefesh.Name = "lnkRefesh"
        Me.lnkRefesh.Size = New System.Drawing.Size(104, 16)
        Me.lnkRefesh.TabIndex = 151
        Me.lnkRefesh.TabStop = True
        Me.lnkRefesh.Text = "Làm mới dữ liệu"
        '
        'LnkKhoaSo
        '
        Me.LnkKhoaSo.AutoSize = True
        Me.LnkKhoaSo.Location = New System.Drawing.Point(121, 101)
        Me.LnkKhoaSo.Name = "LnkKhoaSo"
        Me.LnkKhoaSo.Size = New System.Drawing.Size(114, 16)
        Me.LnkKhoaSo.TabIndex = 156
        Me.LnkKhoaSo.TabStop = True
        Me.LnkKhoaSo.Text = "Khóa sổ chứng từ"
        Me.LnkKhoaSo.Visible = False
        '
        'chkKhoaSo
        '
        Me.chkKhoaSo.aaAcceptNextControl = True
        Me.chkKhoaSo.aaChecked = False
        Me.chkKhoaSo.aaEnterNextControl = True
        Me.chkKhoaSo.aaLabel = "Khóa sổ chứng từ"
        Me.chkKhoaSo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkKhoaSo.AutoSize = True
        Me.chkKhoaSo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkKhoaSo.Location = New System.Drawing.Point(249, 99)
        Me.chkKhoaSo.Margin = New System.Windows.Forms.Padding(4)
        Me.chkKhoaSo.Name = "chkKhoaSo"
        Me.chkKhoaSo.Size = New System.Drawing.Size(128, 20)
        Me.chkKhoaSo.TabIndex = 155
        Me.chkKhoaSo.Text = "Khóa sổ chứng từ"
        Me.chkKhoaSo.UseVisualStyleBackColor = True
        '
        'S04F_HoaDonBanSi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.lnkRefesh)
        Me.Controls.Add(Me.cboMaNVKD)
        Me.Controls.Add(Me.txtSoSeri)
        Me.Controls.Add(Me.chkSTTien)
        Me.Controls.Add(Me.chkBarcode)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.txtMaHopDong2)
        Me.Controls.Add(Me.txtMaHopDong)
        Me.Controls.Add(Me.dtpNgayHoaDon)
        Me.Controls.Add(Me.txtDiaChi)
        Me.Controls.Add(Me.txtDienThoai)
        Me.Controls.Add(Me.btnF9)
        Me.Controls.Add(Me.txtSoHoaDon)
        Me.Controls.Add(Me.btnTimHD)
        Me.Controls.Add(Me.btnF3)
        Me.Controls.Add(Me.btnF2)
        Me.Controls.Add(Me.btnF4)
        Me.Controls.Add(Me.btnF5)
        Me.Controls.Add(Me.txtID1)
        Me.Controls.Add(Me.txtTongTien)
        Me.Controls.Add(Me.txtChiPhi)
        Me.Controls.Add(Me.txtTienCK)
        Me.Controls.Add(Me.txtCK)
        Me.Controls.Add(Me.txtTienHang)
        Me.Controls.Add(Me.g)
        Me.Controls.Add(Me.txtTienThue)
        Me.Controls.Add(Me.cboThueSuat)
        Me.Name = "S04F_HoaDonBanSi"
        Me.Text = "HOA DON BAN SI"
        Me.Controls.SetChildIndex(Me.btnF1, 0)
        Me.Controls.SetChildIndex(Me.btnF11, 0)
        Me.Controls.SetChildIndex(Me.cboThueSuat, 0)
        Me.Controls.SetChildIndex(Me.txtTienThue, 0)
        Me.Controls.SetChildIndex(Me.btnESC, 0)
        Me.Controls.SetChildIndex(Me.g, 0)
        Me.Controls.SetChildIndex(Me.txtTienHang, 0)
        Me.Controls.SetChildIndex(Me.txtCK, 0)
        Me.Controls.SetChildIndex(Me.txtTienCK, 0)
        Me.Controls.SetChildIndex(Me.txtChiPhi, 0)
        Me.Controls.SetChildIndex(Me.txtTongTien, 0)
        Me.Controls.SetChildIndex(Me.txtID1, 0)
        Me.Controls.SetChildIndex(Me.btnF5, 0)
        Me.Controls.SetChildIndex(Me.btnF4, 0)
        Me.Controls.SetChildIndex(Me.btnF2, 0)
        Me.Controls.SetChildIndex(Me.btnF3, 0)
        Me.Controls.SetChildIndex(Me.btnTimHD, 0)
        Me.Controls.SetChildIndex(Me.txtSoHoaDon, 0)
        Me.Controls.SetChildIndex(Me.btnF9, 0)
        Me.Controls.SetChildIndex(Me.txtDienThoai, 0)
        Me.Controls.SetChildIndex(Me.txtDiaChi, 0)
        Me.Controls.SetChildIndex(Me.dtpNgayHoaDon, 0)
        Me.Controls.SetChildIndex(Me.txtMaHopDong, 0)
        Me.Controls.SetChildIndex(Me.txtMaHopDong2, 0)
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        Me.Controls.SetChildIndex(Me.chkBarcode, 0)
        Me.Controls.SetChildIndex(Me.chkSTTien, 0)
        Me.Controls.SetChildIndex(Me.txtSoSeri, 0)
        Me.Controls.SetChildIndex(Me.cboMaNVKD, 0)
        Me.Controls.SetChildIndex(Me.lnkRefesh, 0)
        CType(Me.g, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
