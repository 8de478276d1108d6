Imports sys_ConData.ConData
Imports sys_Utility.Utility
Imports S00_DanhMuc.SharedForms
Imports sys_ExportExcel.ExportExcel
Imports HeThong.FilterRowForm
Imports sys_COUNTER.Counter
Imports sg_Controls
Imports S07_KhuyenMai

Imports sg_Controls.sg_Controller.Forms
Imports sg_Controls.sg_Controller.Message

Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(S04F_HoaDonBan03))
        '
        'txtDVT
        '
        Me.txtDVT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDVT.Location = New System.Drawing.Point(8, 116)
        Me.txtDVT.Name = "txtDVT"
        Me.txtDVT.Size = New System.Drawing.Size(266, 24)
        Me.txtDVT.TabIndex = 96
        Me.txtDVT.Tag = "N"
        '
        'txtMaHang2
        '
        Me.txtMaHang2.aaAcceptNextControl = True
        Me.txtMaHang2.aaBorderLine = False
        Me.txtMaHang2.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtMaHang2.aaCustomFormat = "##,##0.########"
        Me.txtMaHang2.aaDecimalPoint = False
        Me.txtMaHang2.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtMaHang2.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaHang2.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtMaHang2.aaFormatThousands = False
        Me.txtMaHang2.aaLabel = "Mã phụ"
        Me.txtMaHang2.aaLabelSize = 10
        Me.txtMaHang2.aaLabelWidth = 120
        Me.txtMaHang2.aaMultiline = False
        Me.txtMaHang2.aaOnlyNumber = False
        Me.txtMaHang2.aaReadOnly = False
        Me.txtMaHang2.aaSelectAllFocus = True
        Me.txtMaHang2.aaText = ""
        Me.txtMaHang2.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtMaHang2.aaVisibleText = True
        Me.txtMaHang2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtMaHang2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaHang2.Location = New System.Drawing.Point(29, 231)
        Me.txtMaHang2.Name = "txtMaHang2"
        Me.txtMaHang2.Size = New System.Drawing.Size(149, 24)
        Me.txtMaHang2.TabIndex = 92
        Me.txtMaHang2.Tag = "N"
        Me.txtMaHang2.Visible = False
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.ForeColor = System.Drawing.Color.Red
        Me.Label34.Location = New System.Drawing.Point(276, 51)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(13, 16)
        Me.Label34.TabIndex = 103
        Me.Label34.Tag = "s,l"
        Me.Label34.Text = "*"
        '
        'txtTenHang_V
        '
        Me.txtTenHang_V.aaAcceptNextControl = True
        Me.txtTenHang_V.aaBorderLine = False
        Me.txtTenHang_V.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTenHang_V.aaCustomFormat = "##,##0.########"
        Me.txtTenHang_V.aaDecimalPoint = False
        Me.txtTenHang_V.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTenHang_V.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTenHang_V.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTenHang_V.aaFormatThousands = False
        Me.txtTenHang_V.aaLabel = "Tên hàng"
        Me.txtTenHang_V.aaLabelSize = 10
        Me.txtTenHang_V.aaLabelWidth = 120
        Me.txtTenHang_V.aaMultiline = False
        Me.txtTenHang_V.aaOnlyNumber = False
        Me.txtTenHang_V.aaReadOnly = False
        Me.txtTenHang_V.aaSelectAllFocus = True
        Me.txtTenHang_V.aaText = ""
        Me.txtTenHang_V.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtTenHang_V.aaVisibleText = True
        Me.txtTenHang_V.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTenHang_V.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTenHang_V.Location = New System.Drawing.Point(8, 70)
        Me.txtTenHang_V.Name = "txtTenHang_V"
        Me.txtTenHang_V.Size = New System.Drawing.Size(417, 24)
        Me.txtTenHang_V.TabIndex = 94
        Me.txtTenHang_V.Tag = "N"
        '
        'txtTenHang_E
        '
        Me.txtTenHang_E.aaAcceptNextControl = True
        Me.txtTenHang_E.aaBorderLine = False
        Me.txtTenHang_E.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTenHang_E.aaCustomFormat = "##,##0.########"
        Me.txtTenHang_E.aaDecimalPoint = False
        Me.txtTenHang_E.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTenHang_E.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTenHang_E.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTenHang_E.aaFormatThousands = False
        Me.txtTenHang_E.aaLabel = "Tên tiếng anh"
        Me.txtTenHang_E.aaLabelSize = 10
        Me.txtTenHang_E.aaLabelWidth = 120
        Me.txtTenHang_E.aaMultiline = False
        Me.txtTenHang_E.aaOnlyNumber = False
        Me.txtTenHang_E.aaReadOnly = False
        Me.txtTenHang_E.aaSelectAllFocus = True
        Me.txtTenHang_E.aaText = ""
        Me.txtTenHang_E.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtTenHang_E.aaVisibleText = True
        Me.txtTenHang_E.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTenHang_E.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTenHang_E.Location = New System.Drawing.Point(8, 93)
        Me.txtTenHang_E.Name = "txtTenHang_E"
        Me.txtTenHang_E.Size = New System.Drawing.Size(417, 24)
        Me.txtTenHang_E.TabIndex = 95
        Me.txtTenHang_E.Tag = "N"
        '
        'txtMaHang
        '
        Me.txtMaHang.aaAcceptNextControl = True
        Me.txtMaHang.aaBorderLine = False
        Me.txtMaHang.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMaHang.aaCustomFormat = "##,##0.########"
        Me.txtMaHang.aaDecimalPoint = False
        Me.txtMaHang.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtMaHang.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaHang.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtMaHang.aaFormatThousands = False
        Me.txtMaHang.aaLabel = "Mã hàng"
        Me.txtMaHang.aaLabelSize = 10
        Me.txtMaHang.aaLabelWidth = 120
        Me.txtMaHang.aaMultiline = False
        Me.txtMaHang.aaOnlyNumber = False
        Me.txtMaHang.aaReadOnly = False
        Me.txtMaHang.aaSelectAllFocus = True
        Me.txtMaHang.aaText = ""
        Me.txtMaHang.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtMaHang.aaVisibleText = True
        Me.txtMaHang.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtMaHang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaHang.Location = New System.Drawing.Point(8, 47)
        Me.txtMaHang.Name = "txtMaHang"
        Me.txtMaHang.Size = New System.Drawing.Size(266, 24)
        Me.txtMaHang.TabIndex = 93
        Me.txtMaHang.Tag = "N"
        '
        'radNVT
        '
        Me.radNVT.AutoSize = True
        Me.radNVT.Location = New System.Drawing.Point(282, 23)
        Me.radNVT.Name = "radNVT"
        Me.radNVT.Size = New System.Drawing.Size(114, 20)
        Me.radNVT.TabIndex = 91
        Me.radNVT.Tag = "N"
        Me.radNVT.Text = "Nguyên vật liệu"
        Me.radNVT.UseVisualStyleBackColor = True
        Me.radNVT.Visible = False
        '
        'radHangHoa
        '
        Me.radHangHoa.AutoSize = True
        Me.radHangHoa.Location = New System.Drawing.Point(175, 23)
        Me.radHangHoa.Name = "radHangHoa"
        Me.radHangHoa.Size = New System.Drawing.Size(81, 20)
        Me.radHangHoa.TabIndex = 90
        Me.radHangHoa.Tag = "N"
        Me.radHangHoa.Text = "Hàng hoá"
        Me.radHangHoa.UseVisualStyleBackColor = True
        '
        'radThanhPham
        '
        Me.radThanhPham.AutoSize = True
        Me.radThanhPham.Checked = True
        Me.radThanhPham.Location = New System.Drawing.Point(60, 23)
        Me.radThanhPham.Name = "radThanhPham"
        Me.radThanhPham.Size = New System.Drawing.Size(97, 20)
        Me.radThanhPham.TabIndex = 89
        Me.radThanhPham.TabStop = True
        Me.radThanhPham.Tag = "N"
        Me.radThanhPham.Text = "Thành phẩm"
        Me.radThanhPham.UseVisualStyleBackColor = True
        '
        'gPrice
        '
        Me.gPrice.aaColNotNull = ""
        Me.gPrice.aaCopy = False
        Me.gPrice.aaPaste = False
        Me.gPrice.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.gPrice.ColumnInfo = resources.GetString("gPrice.ColumnInfo")
        Me.gPrice.DragMode = CType(2, C1.Win.C1FlexGrid.DragModeEnum)
        Me.gPrice.ExtendLastCol = True
        Me.gPrice.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.gPrice.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.gPrice.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.gPrice.Location = New System.Drawing.Point(6, 223)
        Me.gPrice.Name = "gPrice"
        Me.gPrice.Rows.DefaultSize = 20
        Me.gPrice.Size = New System.Drawing.Size(423, 82)
        Me.gPrice.StyleInfo = resources.GetString("gPrice.StyleInfo")
        Me.gPrice.TabIndex = 4
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(5, 4)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(118, 16)
        Me.Label25.TabIndex = 87
        Me.Label25.Tag = "S"
        Me.Label25.Text = "TẠO MÓN NHANH"
        '
        'pnlMoRong
        '
        Me.pnlMoRong.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMoRong.BackColor = System.Drawing.Color.NavajoWhite
        Me.pnlMoRong.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMoRong.Controls.Add(Me.txtSoLanInCheBien)
        Me.pnlMoRong.Controls.Add(Me.LnkTraMonInCheBien)
        Me.pnlMoRong.Controls.Add(Me.txtID1)
        Me.pnlMoRong.Controls.Add(Me.cboMaKH)
        Me.pnlMoRong.Controls.Add(Me.dtpNgayHT)
        Me.pnlMoRong.Controls.Add(Me.LnkSuaPhieuTT)
        Me.pnlMoRong.Controls.Add(Me.dtpNgayLap)
        Me.pnlMoRong.Controls.Add(Me.txtSoKhachHang)
        Me.pnlMoRong.Controls.Add(Me.cboNVChonMon)
        Me.pnlMoRong.Controls.Add(Me.cboLoaiThanhToan)
        Me.pnlMoRong.Controls.Add(Me.txtTrangThai)
        Me.pnlMoRong.Controls.Add(Me.txtID2)
        Me.pnlMoRong.Controls.Add(Me.chkSTTienPVu)
        Me.pnlMoRong.Controls.Add(Me.chkSTTien)
        Me.pnlMoRong.Controls.Add(Me.Label3)
        Me.pnlMoRong.Controls.Add(Me.LinkLabel2)
        Me.pnlMoRong.Controls.Add(Me.lnkLuuThongTin)
        Me.pnlMoRong.Controls.Add(Me.txtGhiChu)
        Me.pnlMoRong.Controls.Add(Me.txtTamUng)
        Me.pnlMoRong.Controls.Add(Me.txtPhiPhucVu)
        Me.pnlMoRong.Controls.Add(Me.cboMaNVLap)
        Me.pnlMoRong.Controls.Add(Me.LnkSuaCKSauKhiInHD)
        Me.pnlMoRong.Controls.Add(Me.cboNVPVu)
        Me.pnlMoRong.Controls.Add(Me.txtTienPhiPhucVu)
        Me.pnlMoRong.Location = New System.Drawing.Point(559, 191)
        Me.pnlMoRong.Name = "pnlMoRong"
        Me.pnlMoRong.Size = New System.Drawing.Size(442, 312)
        Me.pnlMoRong.TabIndex = 0
        Me.pnlMoRong.Tag = "S,L"
        Me.pnlMoRong.Visible = False
        '
        'txtSoLanInCheBien
        '
        Me.txtSoLanInCheBien.aaAcceptNextControl = True
        Me.txtSoLanInCheBien.aaBorderLine = False
        Me.txtSoLanInCheBien.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtSoLanInCheBien.aaCustomFormat = "##,##0.########"
        Me.txtSoLanInCheBien.aaDecimalPoint = False
        Me.txtSoLanInCheBien.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSoLanInCheBien.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSoLanInCheBien.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtSoLanInCheBien.aaFormatThousands = False
        Me.txtSoLanInCheBien.aaLabel = "S.lần in c.biến"
        Me.txtSoLanInCheBien.aaLabelSize = 10
        Me.txtSoLanInCheBien.aaLabelWidth = 100
        Me.txtSoLanInCheBien.aaMultiline = False
        Me.txtSoLanInCheBien.aaOnlyNumber = True
        Me.txtSoLanInCheBien.aaReadOnly = False
        Me.txtSoLanInCheBien.aaSelectAllFocus = True
        Me.txtSoLanInCheBien.aaText = "1"
        Me.txtSoLanInCheBien.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSoLanInCheBien.aaVisibleText = True
        Me.txtSoLanInCheBien.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtSoLanInCheBien.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSoLanInCheBien.Location = New System.Drawing.Point(159, 6)
        Me.txtSoLanInCheBien.Name = "txtSoLanInCheBien"
        Me.txtSoLanInCheBien.Size = New System.Drawing.Size(128, 24)
        Me.txtSoLanInCheBien.TabIndex = 385
        Me.txtSoLanInCheBien.Tag = ""
        '
        'LnkTraMonInCheBien
        '
        Me.LnkTraMonInCheBien.AutoSize = True
        Me.LnkTraMonInCheBien.Location = New System.Drawing.Point(244, 2)
        Me.LnkTraMonInCheBien.Name = "LnkTraMonInCheBien"
        Me.LnkTraMonInCheBien.Size = New System.Drawing.Size(167, 16)
        Me.LnkTraMonInCheBien.TabIndex = 384
        Me.LnkTraMonInCheBien.TabStop = True
        Me.LnkTraMonInCheBien.Text = "Cho trả món khi in chế biến"
        Me.LnkTraMonInCheBien.Visible = False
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
        Me.txtID1.Location = New System.Drawing.Point(1, 32)
        Me.txtID1.Name = "txtID1"
        Me.txtID1.Size = New System.Drawing.Size(429, 24)
        Me.txtID1.TabIndex = 0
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
        Me.cboMaKH.aaVisibleAddNew = True
        Me.cboMaKH.aaVisibleText = True
        Me.cboMaKH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaKH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaKH.Location = New System.Drawing.Point(1, 101)
        Me.cboMaKH.Name = "cboMaKH"
        Me.cboMaKH.Size = New System.Drawing.Size(429, 24)
        Me.cboMaKH.TabIndex = 4
        '
        'dtpNgayHT
        '
        Me.dtpNgayHT.aaAcceptNextControl = True
        Me.dtpNgayHT.aaBorderLine = False
        Me.dtpNgayHT.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayHT.aaLabel = "Ngày HT"
        Me.dtpNgayHT.aaLabelWidth = 80
        Me.dtpNgayHT.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2011, 10, 3, 0, 0, 0, 0), New Date(2011, 10, 3, 0, 0, 0, 0))
        Me.dtpNgayHT.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayHT.aaVisibleText = True
        Me.dtpNgayHT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayHT.Enabled = False
        Me.dtpNgayHT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayHT.Location = New System.Drawing.Point(248, 78)
        Me.dtpNgayHT.Name = "dtpNgayHT"
        Me.dtpNgayHT.Size = New System.Drawing.Size(182, 24)
        Me.dtpNgayHT.TabIndex = 95
        '
        'dtpNgayLap
        '
        Me.dtpNgayLap.aaAcceptNextControl = True
        Me.dtpNgayLap.aaBorderLine = False
        Me.dtpNgayLap.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayLap.aaLabel = "Ngày lập"
        Me.dtpNgayLap.aaLabelWidth = 80
        Me.dtpNgayLap.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2011, 10, 3, 0, 0, 0, 0), New Date(2011, 10, 3, 0, 0, 0, 0))
        Me.dtpNgayLap.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayLap.aaVisibleText = True
        Me.dtpNgayLap.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayLap.Enabled = False
        Me.dtpNgayLap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayLap.Location = New System.Drawing.Point(248, 55)
        Me.dtpNgayLap.Name = "dtpNgayLap"
        Me.dtpNgayLap.Size = New System.Drawing.Size(182, 24)
        Me.dtpNgayLap.TabIndex = 1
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
        Me.txtSoKhachHang.aaLabel = "SL K.Hàng"
        Me.txtSoKhachHang.aaLabelSize = 10
        Me.txtSoKhachHang.aaLabelWidth = 100
        Me.txtSoKhachHang.aaMultiline = False
        Me.txtSoKhachHang.aaOnlyNumber = True
        Me.txtSoKhachHang.aaReadOnly = False
        Me.txtSoKhachHang.aaSelectAllFocus = True
        Me.txtSoKhachHang.aaText = "0"
        Me.txtSoKhachHang.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSoKhachHang.aaVisibleText = True
        Me.txtSoKhachHang.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtSoKhachHang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSoKhachHang.Location = New System.Drawing.Point(1, 78)
        Me.txtSoKhachHang.Name = "txtSoKhachHang"
        Me.txtSoKhachHang.Size = New System.Drawing.Size(246, 24)
        Me.txtSoKhachHang.TabIndex = 3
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
        Me.cboNVChonMon.Location = New System.Drawing.Point(1, 170)
        Me.cboNVChonMon.Name = "cboNVChonMon"
        Me.cboNVChonMon.Size = New System.Drawing.Size(429, 24)
        Me.cboNVChonMon.TabIndex = 7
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
        Me.cboLoaiThanhToan.Location = New System.Drawing.Point(1, 216)
        Me.cboLoaiThanhToan.Name = "cboLoaiThanhToan"
        Me.cboLoaiThanhToan.Size = New System.Drawing.Size(429, 24)
        Me.cboLoaiThanhToan.TabIndex = 10
        Me.cboLoaiThanhToan.Tag = ""
        '
        'txtTrangThai
        '
        Me.txtTrangThai.aaAcceptNextControl = True
        Me.txtTrangThai.aaBorderLine = False
        Me.txtTrangThai.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTrangThai.aaCustomFormat = "##,##0.########"
        Me.txtTrangThai.aaDecimalPoint = False
        Me.txtTrangThai.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTrangThai.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTrangThai.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTrangThai.aaFormatThousands = False
        Me.txtTrangThai.aaLabel = "Label"
        Me.txtTrangThai.aaLabelSize = 10
        Me.txtTrangThai.aaLabelWidth = 100
        Me.txtTrangThai.aaMultiline = False
        Me.txtTrangThai.aaOnlyNumber = True
        Me.txtTrangThai.aaReadOnly = False
        Me.txtTrangThai.aaSelectAllFocus = True
        Me.txtTrangThai.aaText = "0"
        Me.txtTrangThai.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtTrangThai.aaVisibleText = True
        Me.txtTrangThai.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTrangThai.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTrangThai.Location = New System.Drawing.Point(132, 268)
        Me.txtTrangThai.Name = "txtTrangThai"
        Me.txtTrangThai.Size = New System.Drawing.Size(120, 20)
        Me.txtTrangThai.TabIndex = 93
        Me.txtTrangThai.Visible = False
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
        Me.txtID2.Location = New System.Drawing.Point(1, 55)
        Me.txtID2.Name = "txtID2"
        Me.txtID2.Size = New System.Drawing.Size(246, 24)
        Me.txtID2.TabIndex = 2
        '
        'chkSTTienPVu
        '
        Me.chkSTTienPVu.AutoSize = True
        Me.chkSTTienPVu.Location = New System.Drawing.Point(8, 263)
        Me.chkSTTienPVu.Name = "chkSTTienPVu"
        Me.chkSTTienPVu.Size = New System.Drawing.Size(99, 20)
        Me.chkSTTienPVu.TabIndex = 90
        Me.chkSTTienPVu.Text = "Sửa tiên PV"
        Me.chkSTTienPVu.UseVisualStyleBackColor = True
        Me.chkSTTienPVu.Visible = False
        '
        'chkSTTien
        '
        Me.chkSTTien.AutoSize = True
        Me.chkSTTien.Location = New System.Drawing.Point(12, 289)
        Me.chkSTTien.Name = "chkSTTien"
        Me.chkSTTien.Size = New System.Drawing.Size(95, 20)
        Me.chkSTTien.TabIndex = 89
        Me.chkSTTien.Text = "Sửa tiên ck"
        Me.chkSTTien.UseVisualStyleBackColor = True
        Me.chkSTTien.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(6, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(147, 16)
        Me.Label3.TabIndex = 84
        Me.Label3.Tag = "S"
        Me.Label3.Text = "THÔNG TIN MỞ RỘNG"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel2.LinkColor = System.Drawing.Color.Red
        Me.LinkLabel2.Location = New System.Drawing.Point(412, 5)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(17, 16)
        Me.LinkLabel2.TabIndex = 83
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Tag = "S,L"
        Me.LinkLabel2.Text = "X"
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
        Me.txtGhiChu.Location = New System.Drawing.Point(1, 239)
        Me.txtGhiChu.Name = "txtGhiChu"
        Me.txtGhiChu.Size = New System.Drawing.Size(429, 25)
        Me.txtGhiChu.TabIndex = 11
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
        Me.txtTamUng.Location = New System.Drawing.Point(285, 266)
        Me.txtTamUng.Name = "txtTamUng"
        Me.txtTamUng.Size = New System.Drawing.Size(152, 24)
        Me.txtTamUng.TabIndex = 9
        Me.txtTamUng.Visible = False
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
        Me.txtPhiPhucVu.Location = New System.Drawing.Point(1, 193)
        Me.txtPhiPhucVu.Name = "txtPhiPhucVu"
        Me.txtPhiPhucVu.Size = New System.Drawing.Size(175, 24)
        Me.txtPhiPhucVu.TabIndex = 4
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
        Me.cboMaNVLap.Location = New System.Drawing.Point(1, 147)
        Me.cboMaNVLap.Name = "cboMaNVLap"
        Me.cboMaNVLap.Size = New System.Drawing.Size(429, 24)
        Me.cboMaNVLap.TabIndex = 6
        Me.cboMaNVLap.Tag = ""
        '
        'LnkSuaCKSauKhiInHD
        '
        Me.LnkSuaCKSauKhiInHD.AutoSize = True
        Me.LnkSuaCKSauKhiInHD.Location = New System.Drawing.Point(263, 17)
        Me.LnkSuaCKSauKhiInHD.Name = "LnkSuaCKSauKhiInHD"
        Me.LnkSuaCKSauKhiInHD.Size = New System.Drawing.Size(154, 16)
        Me.LnkSuaCKSauKhiInHD.TabIndex = 383
        Me.LnkSuaCKSauKhiInHD.TabStop = True
        Me.LnkSuaCKSauKhiInHD.Text = "Cho sửa ck sau khi in hd"
        Me.LnkSuaCKSauKhiInHD.Visible = False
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
        Me.cboNVPVu.Location = New System.Drawing.Point(1, 124)
        Me.cboNVPVu.Name = "cboNVPVu"
        Me.cboNVPVu.Size = New System.Drawing.Size(429, 24)
        Me.cboNVPVu.TabIndex = 5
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
        Me.txtTienPhiPhucVu.Location = New System.Drawing.Point(175, 193)
        Me.txtTienPhiPhucVu.Name = "txtTienPhiPhucVu"
        Me.txtTienPhiPhucVu.Size = New System.Drawing.Size(255, 24)
        Me.txtTienPhiPhucVu.TabIndex = 8
        '
        'pnlTraMon
        '
        Me.pnlTraMon.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlTraMon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTraMon.Controls.Add(Me.LinkLabel3)
        Me.pnlTraMon.Controls.Add(Me.LinkLabel1)
        Me.pnlTraMon.Controls.Add(Me.gReturn)
        Me.pnlTraMon.Controls.Add(Me.Label7)
        Me.pnlTraMon.Location = New System.Drawing.Point(13, 334)
        Me.pnlTraMon.Name = "pnlTraMon"
        Me.pnlTraMon.Size = New System.Drawing.Size(493, 197)
        Me.pnlTraMon.TabIndex = 173
        Me.pnlTraMon.Tag = "S,L"
        Me.pnlTraMon.Visible = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.LinkColor = System.Drawing.Color.Red
        Me.LinkLabel1.Location = New System.Drawing.Point(464, 5)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(17, 16)
        Me.LinkLabel1.TabIndex = 83
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Tag = "S,L"
        Me.LinkLabel1.Text = "X"
        '
        'gReturn
        '
        Me.gReturn.aaColNotNull = ""
        Me.gReturn.aaCopy = False
        Me.gReturn.aaPaste = False
        Me.gReturn.AllowEditing = False
        Me.gReturn.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gReturn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gReturn.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.gReturn.ColumnInfo = resources.GetString("gReturn.ColumnInfo")
        Me.gReturn.DragMode = CType(2, C1.Win.C1FlexGrid.DragModeEnum)
        Me.gReturn.ExtendLastCol = True
        Me.gReturn.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.gReturn.Location = New System.Drawing.Point(7, 27)
        Me.gReturn.Name = "gReturn"
        Me.gReturn.Rows.DefaultSize = 20
        Me.gReturn.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gReturn.Size = New System.Drawing.Size(477, 133)
        Me.gReturn.StyleInfo = resources.GetString("gReturn.StyleInfo")
        Me.gReturn.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(7, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(68, 16)
        Me.Label7.TabIndex = 40
        Me.Label7.Tag = "s"
        Me.Label7.Text = "TRẢ MÓN"
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Panel5.Controls.Add(Me.Label36)
        Me.Panel5.Controls.Add(Me.txtTienTraLai)
        Me.Panel5.Controls.Add(Me.Label35)
        Me.Panel5.Controls.Add(Me.txtField4)
        Me.Panel5.Controls.Add(Me.Label5)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Controls.Add(Me.Label1)
        Me.Panel5.Controls.Add(Me.txtTongTien)
        Me.Panel5.Controls.Add(Me.txtTienHang)
        Me.Panel5.Controls.Add(Me.cboThueSuat)
        Me.Panel5.Controls.Add(Me.txtCK)
        Me.Panel5.Controls.Add(Me.txtTienCK)
        Me.Panel5.Controls.Add(Me.txtTienThue)
        Me.Panel5.Location = New System.Drawing.Point(567, 482)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(440, 183)
        Me.Panel5.TabIndex = 178
        Me.Panel5.Tag = "S,L"
        '
        'Label36
        '
        Me.Label36.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label36.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label36.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label36.ForeColor = System.Drawing.Color.Red
        Me.Label36.Location = New System.Drawing.Point(2, 145)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(113, 35)
        Me.Label36.TabIndex = 25
        Me.Label36.Tag = "S"
        Me.Label36.Text = "Tiền trả lại"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTienTraLai
        '
        Me.txtTienTraLai.aaAcceptNextControl = True
        Me.txtTienTraLai.aaBorderLine = False
        Me.txtTienTraLai.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTienTraLai.aaCustomFormat = "##,##0"
        Me.txtTienTraLai.aaDecimalPoint = False
        Me.txtTienTraLai.aaFontText = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTienTraLai.aaForeColor = System.Drawing.Color.Red
        Me.txtTienTraLai.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTienTraLai.aaFormatThousands = True
        Me.txtTienTraLai.aaLabel = "Tổng cộng"
        Me.txtTienTraLai.aaLabelSize = 10
        Me.txtTienTraLai.aaLabelWidth = 0
        Me.txtTienTraLai.aaMultiline = False
        Me.txtTienTraLai.aaOnlyNumber = True
        Me.txtTienTraLai.aaReadOnly = True
        Me.txtTienTraLai.aaSelectAllFocus = True
        Me.txtTienTraLai.aaText = "0"
        Me.txtTienTraLai.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTienTraLai.aaVisibleText = True
        Me.txtTienTraLai.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTienTraLai.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTienTraLai.BackColor = System.Drawing.Color.Transparent
        Me.txtTienTraLai.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    End Sub
End Class
