Partial Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        '
        'chkTinhGio
        '
        Me.chkTinhGio.ForeColor = System.Drawing.Color.Red
        Me.chkTinhGio.Location = New System.Drawing.Point(753, 111)
        Me.chkTinhGio.Name = "chkTinhGio"
        Me.chkTinhGio.Size = New System.Drawing.Size(114, 23)
        Me.chkTinhGio.TabIndex = 277
        Me.chkTinhGio.Text = "Ghi tính giờ"
        Me.chkTinhGio.UseVisualStyleBackColor = True
        '
        'pnlTienGio
        '
        Me.pnlTienGio.BackColor = System.Drawing.Color.NavajoWhite
        Me.pnlTienGio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTienGio.Controls.Add(Me.LnkInCheBienRoiInThanhToan)
        Me.pnlTienGio.Controls.Add(Me.txtPhutVao1)
        Me.pnlTienGio.Controls.Add(Me.txtGioVao1)
        Me.pnlTienGio.Controls.Add(Me.dtpNgayVao1)
        Me.pnlTienGio.Controls.Add(Me.LnkChoSuaNgayVaoTienGio)
        Me.pnlTienGio.Controls.Add(Me.LnkLuuThongTin2)
        Me.pnlTienGio.Controls.Add(Me.txtTienGio)
        Me.pnlTienGio.Controls.Add(Me.dtpNgayVao)
        Me.pnlTienGio.Controls.Add(Me.txtPhutVao)
        Me.pnlTienGio.Controls.Add(Me.txtGioVao)
        Me.pnlTienGio.Controls.Add(Me.txtField2)
        Me.pnlTienGio.Controls.Add(Me.txtField1)
        Me.pnlTienGio.Controls.Add(Me.dtpNgayRa)
        Me.pnlTienGio.Controls.Add(Me.txtPhutRa)
        Me.pnlTienGio.Controls.Add(Me.txtGioRa)
        Me.pnlTienGio.Controls.Add(Me.LnkTinhGio)
        Me.pnlTienGio.Controls.Add(Me.LinkLabel6)
        Me.pnlTienGio.Controls.Add(Me.Label37)
        Me.pnlTienGio.Controls.Add(Me.lblNgayGioVao)
        Me.pnlTienGio.Controls.Add(Me.txtSoGio)
        Me.pnlTienGio.Location = New System.Drawing.Point(311, 295)
        Me.pnlTienGio.Name = "pnlTienGio"
        Me.pnlTienGio.Size = New System.Drawing.Size(287, 190)
        Me.pnlTienGio.TabIndex = 276
        Me.pnlTienGio.Tag = "S,L"
        Me.pnlTienGio.Visible = False
        '
        'LnkInCheBienRoiInThanhToan
        '
        Me.LnkInCheBienRoiInThanhToan.AutoSize = True
        Me.LnkInCheBienRoiInThanhToan.Enabled = False
        Me.LnkInCheBienRoiInThanhToan.Location = New System.Drawing.Point(66, 152)
        Me.LnkInCheBienRoiInThanhToan.Name = "LnkInCheBienRoiInThanhToan"
        Me.LnkInCheBienRoiInThanhToan.Size = New System.Drawing.Size(195, 16)
        Me.LnkInCheBienRoiInThanhToan.TabIndex = 456
        Me.LnkInCheBienRoiInThanhToan.TabStop = True
        Me.LnkInCheBienRoiInThanhToan.Tag = ""
        Me.LnkInCheBienRoiInThanhToan.Text = "In chế biến trước khi in hóa đơn"
        Me.LnkInCheBienRoiInThanhToan.Visible = False
        '
        'txtPhutVao1
        '
        Me.txtPhutVao1.aaAcceptNextControl = True
        Me.txtPhutVao1.aaBorderLine = False
        Me.txtPhutVao1.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtPhutVao1.aaCustomFormat = "##,##0.########"
        Me.txtPhutVao1.aaDecimalPoint = True
        Me.txtPhutVao1.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhutVao1.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPhutVao1.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtPhutVao1.aaFormatThousands = False
        Me.txtPhutVao1.aaLabel = "phút"
        Me.txtPhutVao1.aaLabelSize = 10
        Me.txtPhutVao1.aaLabelWidth = 40
        Me.txtPhutVao1.aaMultiline = False
        Me.txtPhutVao1.aaOnlyNumber = True
        Me.txtPhutVao1.aaReadOnly = False
        Me.txtPhutVao1.aaSelectAllFocus = True
        Me.txtPhutVao1.aaText = "0"
        Me.txtPhutVao1.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPhutVao1.aaVisibleText = True
        Me.txtPhutVao1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtPhutVao1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhutVao1.Location = New System.Drawing.Point(177, 169)
        Me.txtPhutVao1.Name = "txtPhutVao1"
        Me.txtPhutVao1.Size = New System.Drawing.Size(39, 24)
        Me.txtPhutVao1.TabIndex = 455
        Me.txtPhutVao1.Visible = False
        '
        'txtGioVao1
        '
        Me.txtGioVao1.aaAcceptNextControl = True
        Me.txtGioVao1.aaBorderLine = False
        Me.txtGioVao1.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtGioVao1.aaCustomFormat = "##,##0.########"
        Me.txtGioVao1.aaDecimalPoint = True
        Me.txtGioVao1.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGioVao1.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGioVao1.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtGioVao1.aaFormatThousands = False
        Me.txtGioVao1.aaLabel = "Giờ vào"
        Me.txtGioVao1.aaLabelSize = 10
        Me.txtGioVao1.aaLabelWidth = 80
        Me.txtGioVao1.aaMultiline = False
        Me.txtGioVao1.aaOnlyNumber = True
        Me.txtGioVao1.aaReadOnly = False
        Me.txtGioVao1.aaSelectAllFocus = True
        Me.txtGioVao1.aaText = "0"
        Me.txtGioVao1.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtGioVao1.aaVisibleText = True
        Me.txtGioVao1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtGioVao1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGioVao1.Location = New System.Drawing.Point(131, 170)
        Me.txtGioVao1.Name = "txtGioVao1"
        Me.txtGioVao1.Size = New System.Drawing.Size(41, 24)
        Me.txtGioVao1.TabIndex = 454
        Me.txtGioVao1.Visible = False
        '
        'dtpNgayVao1
        '
        Me.dtpNgayVao1.aaAcceptNextControl = True
        Me.dtpNgayVao1.aaBorderLine = False
        Me.dtpNgayVao1.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayVao1.aaLabel = "Ngày vào"
        Me.dtpNgayVao1.aaLabelWidth = 80
        Me.dtpNgayVao1.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2012, 5, 8, 0, 0, 0, 0), New Date(2012, 5, 8, 0, 0, 0, 0))
        Me.dtpNgayVao1.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayVao1.aaVisibleText = True
        Me.dtpNgayVao1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayVao1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayVao1.Location = New System.Drawing.Point(87, 172)
        Me.dtpNgayVao1.Name = "dtpNgayVao1"
        Me.dtpNgayVao1.Size = New System.Drawing.Size(42, 24)
        Me.dtpNgayVao1.TabIndex = 453
        Me.dtpNgayVao1.Visible = False
        '
        'LnkChoSuaNgayVaoTienGio
        '
        Me.LnkChoSuaNgayVaoTienGio.AutoSize = True
        Me.LnkChoSuaNgayVaoTienGio.Location = New System.Drawing.Point(106, 79)
        Me.LnkChoSuaNgayVaoTienGio.Name = "LnkChoSuaNgayVaoTienGio"
        Me.LnkChoSuaNgayVaoTienGio.Size = New System.Drawing.Size(181, 16)
        Me.LnkChoSuaNgayVaoTienGio.TabIndex = 452
        Me.LnkChoSuaNgayVaoTienGio.TabStop = True
        Me.LnkChoSuaNgayVaoTienGio.Text = "Cho sửa giờ vào(tính tiền giờ)"
        Me.LnkChoSuaNgayVaoTienGio.Visible = False
        '
        'txtTienGio
        '
        Me.txtTienGio.aaAcceptNextControl = True
        Me.txtTienGio.aaBorderLine = False
        Me.txtTienGio.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTienGio.aaCustomFormat = "##,##0"
        Me.txtTienGio.aaDecimalPoint = True
        Me.txtTienGio.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienGio.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTienGio.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTienGio.aaFormatThousands = False
        Me.txtTienGio.aaLabel = "Tiền giờ"
        Me.txtTienGio.aaLabelSize = 10
        Me.txtTienGio.aaLabelWidth = 70
        Me.txtTienGio.aaMultiline = False
        Me.txtTienGio.aaOnlyNumber = True
        Me.txtTienGio.aaReadOnly = True
        Me.txtTienGio.aaSelectAllFocus = True
        Me.txtTienGio.aaText = "0"
        Me.txtTienGio.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTienGio.aaVisibleText = True
        Me.txtTienGio.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTienGio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienGio.Location = New System.Drawing.Point(7, 124)
        Me.txtTienGio.Name = "txtTienGio"
        Me.txtTienGio.Size = New System.Drawing.Size(275, 26)
        Me.txtTienGio.TabIndex = 4
        '
        'dtpNgayVao
        '
        Me.dtpNgayVao.aaAcceptNextControl = True
        Me.dtpNgayVao.aaBorderLine = False
        Me.dtpNgayVao.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayVao.aaLabel = "Ngày vào"
        Me.dtpNgayVao.aaLabelWidth = 70
        Me.dtpNgayVao.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2011, 10, 3, 0, 0, 0, 0), New Date(2011, 10, 3, 0, 0, 0, 0))
        Me.dtpNgayVao.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayVao.aaVisibleText = True
        Me.dtpNgayVao.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayVao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayVao.Location = New System.Drawing.Point(7, 24)
        Me.dtpNgayVao.Name = "dtpNgayVao"
        Me.dtpNgayVao.Size = New System.Drawing.Size(273, 24)
        Me.dtpNgayVao.TabIndex = 0
        '
        'txtPhutVao
        '
        Me.txtPhutVao.aaAcceptNextControl = True
        Me.txtPhutVao.aaBorderLine = False
        Me.txtPhutVao.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtPhutVao.aaCustomFormat = "##,##0.##"
        Me.txtPhutVao.aaDecimalPoint = True
        Me.txtPhutVao.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhutVao.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPhutVao.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtPhutVao.aaFormatThousands = False
        Me.txtPhutVao.aaLabel = "Phút vào"
        Me.txtPhutVao.aaLabelSize = 10
        Me.txtPhutVao.aaLabelWidth = 70
        Me.txtPhutVao.aaMultiline = False
        Me.txtPhutVao.aaOnlyNumber = True
        Me.txtPhutVao.aaReadOnly = False
        Me.txtPhutVao.aaSelectAllFocus = True
        Me.txtPhutVao.aaText = "0"
        Me.txtPhutVao.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPhutVao.aaVisibleText = True
        Me.txtPhutVao.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtPhutVao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhutVao.Location = New System.Drawing.Point(146, 47)
        Me.txtPhutVao.Name = "txtPhutVao"
        Me.txtPhutVao.Size = New System.Drawing.Size(134, 26)
        Me.txtPhutVao.TabIndex = 98
        '
        'txtGioVao
        '
        Me.txtGioVao.aaAcceptNextControl = True
        Me.txtGioVao.aaBorderLine = False
        Me.txtGioVao.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtGioVao.aaCustomFormat = "##,##0.##"
        Me.txtGioVao.aaDecimalPoint = True
        Me.txtGioVao.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGioVao.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGioVao.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtGioVao.aaFormatThousands = False
        Me.txtGioVao.aaLabel = "Giờ vào"
        Me.txtGioVao.aaLabelSize = 10
        Me.txtGioVao.aaLabelWidth = 70
        Me.txtGioVao.aaMultiline = False
        Me.txtGioVao.aaOnlyNumber = True
        Me.txtGioVao.aaReadOnly = False
        Me.txtGioVao.aaSelectAllFocus = True
        Me.txtGioVao.aaText = "0"
        Me.txtGioVao.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtGioVao.aaVisibleText = True
        Me.txtGioVao.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtGioVao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGioVao.Location = New System.Drawing.Point(7, 47)
        Me.txtGioVao.Name = "txtGioVao"
        Me.txtGioVao.Size = New System.Drawing.Size(132, 26)
        Me.txtGioVao.TabIndex = 97
        '
        'txtField2
        '
        Me.txtField2.aaAcceptNextControl = True
        Me.txtField2.aaBorderLine = False
        Me.txtField2.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtField2.aaCustomFormat = "##,##0"
        Me.txtField2.aaDecimalPoint = False
        Me.txtField2.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtField2.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtField2.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtField2.aaFormatThousands = False
        Me.txtField2.aaLabel = "Phút thêm"
        Me.txtField2.aaLabelSize = 9
        Me.txtField2.aaLabelWidth = 70
        Me.txtField2.aaMultiline = False
        Me.txtField2.aaOnlyNumber = True
        Me.txtField2.aaReadOnly = False
        Me.txtField2.aaSelectAllFocus = True
        Me.txtField2.aaText = "0"
        Me.txtField2.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtField2.aaVisibleText = True
        Me.txtField2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtField2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtField2.Location = New System.Drawing.Point(158, 99)
        Me.txtField2.Name = "txtField2"
        Me.txtField2.Size = New System.Drawing.Size(124, 26)
        Me.txtField2.TabIndex = 96
        '
        'txtField1
        '
        Me.txtField1.aaAcceptNextControl = True
        Me.txtField1.aaBorderLine = False
        Me.txtField1.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtField1.aaCustomFormat = "##,##0.########"
        Me.txtField1.aaDecimalPoint = False
        Me.txtField1.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtField1.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtField1.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtField1.aaFormatThousands = False
        Me.txtField1.aaLabel = "Số lần in"
        Me.txtField1.aaLabelSize = 9
        Me.txtField1.aaLabelWidth = 70
        Me.txtField1.aaMultiline = False
        Me.txtField1.aaOnlyNumber = False
        Me.txtField1.aaReadOnly = False
        Me.txtField1.aaSelectAllFocus = True
        Me.txtField1.aaText = "0"
        Me.txtField1.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtField1.aaVisibleText = True
        Me.txtField1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtField1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtField1.Location = New System.Drawing.Point(17, 149)
        Me.txtField1.Name = "txtField1"
        Me.txtField1.Size = New System.Drawing.Size(94, 24)
        Me.txtField1.TabIndex = 94
        Me.txtField1.Visible = False
        '
        'dtpNgayRa
        '
        Me.dtpNgayRa.aaAcceptNextControl = True
        Me.dtpNgayRa.aaBorderLine = False
        Me.dtpNgayRa.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayRa.aaLabel = "Ngày vào"
        Me.dtpNgayRa.aaLabelWidth = 80
        Me.dtpNgayRa.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2011, 10, 3, 0, 0, 0, 0), New Date(2011, 10, 3, 0, 0, 0, 0))
        Me.dtpNgayRa.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayRa.aaVisibleText = True
        Me.dtpNgayRa.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayRa.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayRa.Location = New System.Drawing.Point(161, 4)
        Me.dtpNgayRa.Name = "dtpNgayRa"
        Me.dtpNgayRa.Size = New System.Drawing.Size(25, 24)
        Me.dtpNgayRa.TabIndex = 91
        Me.dtpNgayRa.Visible = False
        '
        'txtPhutRa
        '
        Me.txtPhutRa.aaAcceptNextControl = True
        Me.txtPhutRa.aaBorderLine = False
        Me.txtPhutRa.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtPhutRa.aaCustomFormat = "##,##0.########"
        Me.txtPhutRa.aaDecimalPoint = True
        Me.txtPhutRa.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhutRa.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPhutRa.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtPhutRa.aaFormatThousands = False
        Me.txtPhutRa.aaLabel = "phút"
        Me.txtPhutRa.aaLabelSize = 10
        Me.txtPhutRa.aaLabelWidth = 40
        Me.txtPhutRa.aaMultiline = False
        Me.txtPhutRa.aaOnlyNumber = True
        Me.txtPhutRa.aaReadOnly = False
        Me.txtPhutRa.aaSelectAllFocus = True
        Me.txtPhutRa.aaText = "0"
        Me.txtPhutRa.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPhutRa.aaVisibleText = True
        Me.txtPhutRa.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtPhutRa.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhutRa.Location = New System.Drawing.Point(153, 150)
        Me.txtPhutRa.Name = "txtPhutRa"
        Me.txtPhutRa.Size = New System.Drawing.Size(24, 24)
        Me.txtPhutRa.TabIndex = 93
        Me.txtPhutRa.Visible = False
        '
        'txtGioRa
        '
        Me.txtGioRa.aaAcceptNextControl = True
        Me.txtGioRa.aaBorderLine = False
        Me.txtGioRa.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtGioRa.aaCustomFormat = "##,##0.########"
        Me.txtGioRa.aaDecimalPoint = True
        Me.txtGioRa.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGioRa.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGioRa.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtGioRa.aaFormatThousands = False
        Me.txtGioRa.aaLabel = "Giờ vào"
        Me.txtGioRa.aaLabelSize = 10
        Me.txtGioRa.aaLabelWidth = 80
        Me.txtGioRa.aaMultiline = False
        Me.txtGioRa.aaOnlyNumber = True
        Me.txtGioRa.aaReadOnly = False
        Me.txtGioRa.aaSelectAllFocus = True
        Me.txtGioRa.aaText = "0"
        Me.txtGioRa.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtGioRa.aaVisibleText = True
        Me.txtGioRa.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtGioRa.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGioRa.Location = New System.Drawing.Point(122, 150)
        Me.txtGioRa.Name = "txtGioRa"
        Me.txtGioRa.Size = New System.Drawing.Size(20, 24)
        Me.txtGioRa.TabIndex = 92
        Me.txtGioRa.Visible = False
        '
        'LnkTinhGio
        '
        Me.LnkTinhGio.AutoSize = True
        Me.LnkTinhGio.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LnkTinhGio.Location = New System.Drawing.Point(193, 165)
        Me.LnkTinhGio.Name = "LnkTinhGio"
        Me.LnkTinhGio.Size = New System.Drawing.Size(89, 16)
        Me.LnkTinhGio.TabIndex = 90
        Me.LnkTinhGio.TabStop = True
        Me.LnkTinhGio.Tag = "S"
        Me.LnkTinhGio.Text = "Tính tiền giờ"
        '
        'LinkLabel6
        '
        Me.LinkLabel6.AutoSize = True
        Me.LinkLabel6.Location = New System.Drawing.Point(240, 2)
        Me.LinkLabel6.Name = "LinkLabel6"
        Me.LinkLabel6.Size = New System.Drawing.Size(38, 16)
        Me.LinkLabel6.TabIndex = 89
        Me.LinkLabel6.TabStop = True
        Me.LinkLabel6.Tag = "S,L"
        Me.LinkLabel6.Text = "Đóng"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.Color.Black
        Me.Label37.Location = New System.Drawing.Point(14, 4)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(141, 16)
        Me.Label37.TabIndex = 88
        Me.Label37.Tag = "S"
        Me.Label37.Text = "THÔNG TIN TIỀN GIỜ"
        '
        'lblNgayGioVao
        '
        Me.lblNgayGioVao.AutoSize = True
        Me.lblNgayGioVao.Location = New System.Drawing.Point(23, 77)
        Me.lblNgayGioVao.Name = "lblNgayGioVao"
        Me.lblNgayGioVao.Size = New System.Drawing.Size(88, 16)
        Me.lblNgayGioVao.TabIndex = 5
        Me.lblNgayGioVao.Tag = "L,S"
        Me.lblNgayGioVao.Text = "Ngày giờ vào:"
        '
        'txtSoGio
        '
        Me.txtSoGio.aaAcceptNextControl = True
        Me.txtSoGio.aaBorderLine = False
        Me.txtSoGio.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtSoGio.aaCustomFormat = "##,##0.##"
        Me.txtSoGio.aaDecimalPoint = True
        Me.txtSoGio.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSoGio.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSoGio.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtSoGio.aaFormatThousands = False
        Me.txtSoGio.aaLabel = "Số giờ"
        Me.txtSoGio.aaLabelSize = 10
        Me.txtSoGio.aaLabelWidth = 70
        Me.txtSoGio.aaMultiline = False
        Me.txtSoGio.aaOnlyNumber = True
        Me.txtSoGio.aaReadOnly = True
        Me.txtSoGio.aaSelectAllFocus = True
        Me.txtSoGio.aaText = "0"
        Me.txtSoGio.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSoGio.aaVisibleText = True
        Me.txtSoGio.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtSoGio.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSoGio.Location = New System.Drawing.Point(7, 99)
        Me.txtSoGio.Name = "txtSoGio"
        Me.txtSoGio.Size = New System.Drawing.Size(148, 26)
        Me.txtSoGio.TabIndex = 3
        '
        'Label38
        '
        Me.Label38.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label38.Location = New System.Drawing.Point(468, 691)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(19, 14)
        Me.Label38.TabIndex = 296
        Me.Label38.Tag = "l,s"
        Me.Label38.Text = "F3"
        '
        'Label39
        '
        Me.Label39.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label39.Location = New System.Drawing.Point(539, 691)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(19, 14)
        Me.Label39.TabIndex = 297
        Me.Label39.Tag = "l,s"
        Me.Label39.Text = "F9"
        '
        'Label40
        '
        Me.Label40.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label40.Location = New System.Drawing.Point(632, 691)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(19, 14)
        Me.Label40.TabIndex = 298
        Me.Label40.Tag = "l,s"
        Me.Label40.Text = "F4"
        '
        'Label41
        '
        Me.Label41.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label41.Location = New System.Drawing.Point(393, 691)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(19, 14)
        Me.Label41.TabIndex = 299
        Me.Label41.Tag = "l,s"
        Me.Label41.Text = "F2"
        '
        'Label42
        '
        Me.Label42.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label42.Location = New System.Drawing.Point(966, 691)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(26, 14)
        Me.Label42.TabIndex = 300
        Me.Label42.Tag = "l,s"
        Me.Label42.Text = "Esc"
        '
        'Label43
        '
        Me.Label43.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label43.Location = New System.Drawing.Point(901, 691)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(19, 14)
        Me.Label43.TabIndex = 301
        Me.Label43.Tag = "l,s"
        Me.Label43.Text = "F8"
        '
        'LnkChoInLaiPhieu
        '
        Me.LnkChoInLaiPhieu.AutoSize = True
        Me.LnkChoInLaiPhieu.Location = New System.Drawing.Point(879, 103)
        Me.LnkChoInLaiPhieu.Name = "LnkChoInLaiPhieu"
        Me.LnkChoInLaiPhieu.Size = New System.Drawing.Size(114, 16)
        Me.LnkChoInLaiPhieu.TabIndex = 317
        Me.LnkChoInLaiPhieu.TabStop = True
        Me.LnkChoInLaiPhieu.Tag = ""
        Me.LnkChoInLaiPhieu.Text = "Cho in lại hóa đơn"
        Me.LnkChoInLaiPhieu.Visible = False
        '
        'LnkChoXoaTienGio
        '
        Me.LnkChoXoaTienGio.AutoSize = True
        Me.LnkChoXoaTienGio.Location = New System.Drawing.Point(765, 138)
        Me.LnkChoXoaTienGio.Name = "LnkChoXoaTienGio"
        Me.LnkChoXoaTienGio.Size = New System.Drawing.Size(102, 16)
        Me.LnkChoXoaTienGio.TabIndex = 333
        Me.LnkChoXoaTienGio.TabStop = True
        Me.LnkChoXoaTienGio.Text = "Xóa tính tiền giờ"
        '
        'pnlSoLuongTra
        '
        Me.pnlSoLuongTra.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSoLuongTra.Controls.Add(Me.LinkLabel7)
        Me.pnlSoLuongTra.Controls.Add(Me.btnTraMon)
        Me.pnlSoLuongTra.Controls.Add(Me.txtSoLuongTra)
        Me.pnlSoLuongTra.Location = New System.Drawing.Point(731, 392)
        Me.pnlSoLuongTra.Name = "pnlSoLuongTra"
        Me.pnlSoLuongTra.Size = New System.Drawing.Size(259, 54)
        Me.pnlSoLuongTra.TabIndex = 350
        Me.pnlSoLuongTra.Tag = "S,L"
        '
        'LinkLabel7
        '
        Me.LinkLabel7.AutoSize = True
        Me.LinkLabel7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel7.Location = New System.Drawing.Point(214, 2)
        Me.LinkLabel7.Name = "LinkLabel7"
        Me.LinkLabel7.Size = New System.Drawing.Size(41, 16)
        Me.LinkLabel7.TabIndex = 81
        Me.LinkLabel7.TabStop = True
        Me.LinkLabel7.Tag = "N,L"
        Me.LinkLabel7.Text = "Đóng"
        '
        'btnTraMon
        '
        Me.btnTraMon.Location = New System.Drawing.Point(193, 24)
        Me.btnTraMon.Name = "btnTraMon"
        Me.btnTraMon.Size = New System.Drawing.Size(63, 25)
        Me.btnTraMon.TabIndex = 4
        Me.btnTraMon.Tag = "S"
        Me.btnTraMon.Text = "Trả món"
        Me.btnTraMon.UseVisualStyleBackColor = True
        '
        'txtSoLuongTra
        '
        Me.txtSoLuongTra.aaAcceptNextControl = True
        Me.txtSoLuongTra.aaBorderLine = False
        Me.txtSoLuongTra.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtSoLuongTra.aaCustomFormat = "##,##0.########"
        Me.txtSoLuongTra.aaDecimalPoint = False
        Me.txtSoLuongTra.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSoLuongTra.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSoLuongTra.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtSoLuongTra.aaFormatThousands = False
        Me.txtSoLuongTra.aaLabel = "Số lượng trả"
        Me.txtSoLuongTra.aaLabelSize = 10
        Me.txtSoLuongTra.aaLabelWidth = 100
        Me.txtSoLuongTra.aaMultiline = False
        Me.txtSoLuongTra.aaOnlyNumber = True
        Me.txtSoLuongTra.aaReadOnly = False
        Me.txtSoLuongTra.aaSelectAllFocus = True
        Me.txtSoLuongTra.aaText = "0"
        Me.txtSoLuongTra.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSoLuongTra.aaVisibleText = True
        Me.txtSoLuongTra.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtSoLuongTra.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSoLuongTra.Location = New System.Drawing.Point(3, 24)
        Me.txtSoLuongTra.Name = "txtSoLuongTra"
        Me.txtSoLuongTra.Size = New System.Drawing.Size(184, 24)
        Me.txtSoLuongTra.TabIndex = 3
        Me.txtSoLuongTra.Tag = "N"
        '
        'Label44
        '
        Me.Label44.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label44.Location = New System.Drawing.Point(819, 691)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(19, 14)
        Me.Label44.TabIndex = 385
        Me.Label44.Tag = "l,s"
        Me.Label44.Text = "F7"
        '
        'Label45
        '
        Me.Label45.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label45.Location = New System.Drawing.Point(723, 691)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(19, 14)
        Me.Label45.TabIndex = 408
        Me.Label45.Tag = "l,s"
        Me.Label45.Text = "F6"
        '
        'panTheVip
        '
        Me.panTheVip.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.panTheVip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panTheVip.Controls.Add(Me.txtDiemTichLuy)
        Me.panTheVip.Controls.Add(Me.txtDienThoai1)
        Me.panTheVip.Controls.Add(Me.txtMaTheVip1)
        Me.panTheVip.Controls.Add(Me.chkSuDung01)
        Me.panTheVip.Controls.Add(Me.txtMucChietKhau)
        Me.panTheVip.Controls.Add(Me.dtpNgayHetHan)
        Me.panTheVip.Controls.Add(Me.dtpNgayPhatHanh)
        Me.panTheVip.Controls.Add(Me.txtDiaChi1)
        Me.panTheVip.Controls.Add(Me.txtTenKH1)
        Me.panTheVip.Controls.Add(Me.txtMaTheVip)
        Me.panTheVip.Controls.Add(Me.Label46)
        Me.panTheVip.Location = New System.Drawing.Point(162, 417)
        Me.panTheVip.Name = "panTheVip"
        Me.panTheVip.Size = New System.Drawing.Size(465, 224)
        Me.panTheVip.TabIndex = 432
        '
        'txtDiemTichLuy
        '
        Me.txtDiemTichLuy.aaAcceptNextControl = True
        Me.txtDiemTichLuy.aaBorderLine = False
        Me.txtDiemTichLuy.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtDiemTichLuy.aaCustomFormat = "##,##0.########"
        Me.txtDiemTichLuy.aaDecimalPoint = False
        Me.txtDiemTichLuy.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtDiemTichLuy.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiemTichLuy.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtDiemTichLuy.aaFormatThousands = False
        Me.txtDiemTichLuy.aaLabel = "Điểm tích lũy"
        Me.txtDiemTichLuy.aaLabelSize = 10
        Me.txtDiemTichLuy.aaLabelWidth = 90
        Me.txtDiemTichLuy.aaMultiline = False
        Me.txtDiemTichLuy.aaOnlyNumber = True
        Me.txtDiemTichLuy.aaReadOnly = True
        Me.txtDiemTichLuy.aaSelectAllFocus = True
        Me.txtDiemTichLuy.aaText = "0"
        Me.txtDiemTichLuy.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtDiemTichLuy.aaVisibleText = True
        Me.txtDiemTichLuy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDiemTichLuy.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtDiemTichLuy.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtDiemTichLuy.Location = New System.Drawing.Point(6, 165)
        Me.txtDiemTichLuy.Name = "txtDiemTichLuy"
        Me.txtDiemTichLuy.Size = New System.Drawing.Size(232, 24)
        Me.txtDiemTichLuy.TabIndex = 15
        Me.txtDiemTichLuy.Tag = "N"
        '
        'txtDienThoai1
        '
        Me.txtDienThoai1.aaAcceptNextControl = True
        Me.txtDienThoai1.aaBorderLine = False
        Me.txtDienThoai1.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtDienThoai1.aaCustomFormat = "##,##0.########"
        Me.txtDienThoai1.aaDecimalPoint = False
        Me.txtDienThoai1.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtDienThoai1.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDienThoai1.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtDienThoai1.aaFormatThousands = False
        Me.txtDienThoai1.aaLabel = "Điện thoại"
        Me.txtDienThoai1.aaLabelSize = 10
        Me.txtDienThoai1.aaLabelWidth = 90
        Me.txtDienThoai1.aaMultiline = False
        Me.txtDienThoai1.aaOnlyNumber = False
        Me.txtDienThoai1.aaReadOnly = True
        Me.txtDienThoai1.aaSelectAllFocus = True
        Me.txtDienThoai1.aaText = ""
        Me.txtDienThoai1.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDienThoai1.aaVisibleText = True
        Me.txtDienThoai1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDienThoai1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtDienThoai1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtDienThoai1.Location = New System.Drawing.Point(6, 119)
        Me.txtDienThoai1.Name = "txtDienThoai1"
        Me.txtDienThoai1.Size = New System.Drawing.Size(449, 24)
        Me.txtDienThoai1.TabIndex = 6
        Me.txtDienThoai1.Tag = "N"
        '
        'txtMaTheVip1
        '
        Me.txtMaTheVip1.aaAcceptNextControl = True
        Me.txtMaTheVip1.aaAutoFilter = True
        Me.txtMaTheVip1.aaBorderLine = False
        Me.txtMaTheVip1.aaColWidth = 100
        Me.txtMaTheVip1.aaDisplayValue = "Code"
        Me.txtMaTheVip1.aaFont = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtMaTheVip1.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaTheVip1.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtMaTheVip1.aaLabel = "Tìm thẻ Vip"
        Me.txtMaTheVip1.aaLabelWidth = 90
        Me.txtMaTheVip1.aaListColWidth = "100"
        Me.txtMaTheVip1.aaNameWidth = 0
        Me.txtMaTheVip1.aaSelectAllFocus = True
        Me.txtMaTheVip1.aaText = ""
        Me.txtMaTheVip1.aaTopSelect = 6
        Me.txtMaTheVip1.aaValueCode = ""
        Me.txtMaTheVip1.aaValueName = ""
        Me.txtMaTheVip1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtMaTheVip1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtMaTheVip1.Location = New System.Drawing.Point(6, 27)
        Me.txtMaTheVip1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMaTheVip1.Name = "txtMaTheVip1"
        Me.txtMaTheVip1.Size = New System.Drawing.Size(449, 24)
        Me.txtMaTheVip1.TabIndex = 1
        Me.txtMaTheVip1.Tag = "N"
        '
        'chkSuDung01
        '
        Me.chkSuDung01.aaAcceptNextControl = True
        Me.chkSuDung01.aaChecked = False
        Me.chkSuDung01.aaEnterNextControl = True
        Me.chkSuDung01.aaLabel = "Sử dụng"
        Me.chkSuDung01.Enabled = False
        Me.chkSuDung01.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSuDung01.Location = New System.Drawing.Point(384, 166)
        Me.chkSuDung01.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSuDung01.Name = "chkSuDung01"
        Me.chkSuDung01.Size = New System.Drawing.Size(78, 24)
        Me.chkSuDung01.TabIndex = 10
        Me.chkSuDung01.Tag = "N"
        Me.chkSuDung01.Text = "Sử dụng"
        Me.chkSuDung01.UseVisualStyleBackColor = True
        '
        'txtMucChietKhau
        '
        Me.txtMucChietKhau.aaAcceptNextControl = True
        Me.txtMucChietKhau.aaBorderLine = False
        Me.txtMucChietKhau.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtMucChietKhau.aaCustomFormat = "##,##0.########"
        Me.txtMucChietKhau.aaDecimalPoint = False
        Me.txtMucChietKhau.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtMucChietKhau.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMucChietKhau.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtMucChietKhau.aaFormatThousands = False
        Me.txtMucChietKhau.aaLabel = "Mức CK"
        Me.txtMucChietKhau.aaLabelSize = 10
        Me.txtMucChietKhau.aaLabelWidth = 90
        Me.txtMucChietKhau.aaMultiline = False
        Me.txtMucChietKhau.aaOnlyNumber = True
        Me.txtMucChietKhau.aaReadOnly = True
        Me.txtMucChietKhau.aaSelectAllFocus = True
        Me.txtMucChietKhau.aaText = "0"
        Me.txtMucChietKhau.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtMucChietKhau.aaVisibleText = True
        Me.txtMucChietKhau.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMucChietKhau.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtMucChietKhau.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtMucChietKhau.Location = New System.Drawing.Point(244, 165)
        Me.txtMucChietKhau.Name = "txtMucChietKhau"
        Me.txtMucChietKhau.Size = New System.Drawing.Size(133, 24)
        Me.txtMucChietKhau.TabIndex = 9
        Me.txtMucChietKhau.Tag = "N"
        '
        'dtpNgayHetHan
        '
        Me.dtpNgayHetHan.aaAcceptNextControl = True
        Me.dtpNgayHetHan.aaBorderLine = False
        Me.dtpNgayHetHan.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayHetHan.aaLabel = "Ngày hết hạn"
        Me.dtpNgayHetHan.aaLabelWidth = 90
        Me.dtpNgayHetHan.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2011, 10, 3, 0, 0, 0, 0), New Date(2011, 10, 3, 0, 0, 0, 0))
        Me.dtpNgayHetHan.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayHetHan.aaVisibleText = True
        Me.dtpNgayHetHan.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayHetHan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayHetHan.Location = New System.Drawing.Point(244, 142)
        Me.dtpNgayHetHan.Name = "dtpNgayHetHan"
        Me.dtpNgayHetHan.Size = New System.Drawing.Size(211, 24)
        Me.dtpNgayHetHan.TabIndex = 8
        Me.dtpNgayHetHan.Tag = "N"
        '
        'dtpNgayPhatHanh
        '
        Me.dtpNgayPhatHanh.aaAcceptNextControl = True
        Me.dtpNgayPhatHanh.aaBorderLine = False
        Me.dtpNgayPhatHanh.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayPhatHanh.aaLabel = "Ngày P.Hành"
        Me.dtpNgayPhatHanh.aaLabelWidth = 90
        Me.dtpNgayPhatHanh.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2011, 10, 3, 0, 0, 0, 0), New Date(2011, 10, 3, 0, 0, 0, 0))
        Me.dtpNgayPhatHanh.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayPhatHanh.aaVisibleText = True
        Me.dtpNgayPhatHanh.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayPhatHanh.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayPhatHanh.Location = New System.Drawing.Point(6, 142)
        Me.dtpNgayPhatHanh.Name = "dtpNgayPhatHanh"
        Me.dtpNgayPhatHanh.Size = New System.Drawing.Size(232, 24)
        Me.dtpNgayPhatHanh.TabIndex = 7
        Me.dtpNgayPhatHanh.Tag = "N"
        '
        'txtDiaChi1
        '
        Me.txtDiaChi1.aaAcceptNextControl = True
        Me.txtDiaChi1.aaBorderLine = False
        Me.txtDiaChi1.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtDiaChi1.aaCustomFormat = "##,##0.########"
        Me.txtDiaChi1.aaDecimalPoint = False
        Me.txtDiaChi1.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtDiaChi1.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDiaChi1.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtDiaChi1.aaFormatThousands = False
        Me.txtDiaChi1.aaLabel = "Địa chỉ"
        Me.txtDiaChi1.aaLabelSize = 10
        Me.txtDiaChi1.aaLabelWidth = 90
        Me.txtDiaChi1.aaMultiline = False
        Me.txtDiaChi1.aaOnlyNumber = False
    End Sub

End Class
