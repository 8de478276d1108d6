Partial Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(S04F_HoaDonBan03))
        Me.txtTienTraLai.ForeColor = System.Drawing.Color.Black
        Me.txtTienTraLai.Location = New System.Drawing.Point(114, 145)
        Me.txtTienTraLai.Name = "txtTienTraLai"
        Me.txtTienTraLai.Size = New System.Drawing.Size(319, 35)
        Me.txtTienTraLai.TabIndex = 24
        Me.txtTienTraLai.Tag = "N"
        Me.Label35.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label35.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label35.Location = New System.Drawing.Point(2, 118)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(113, 28)
        Me.Label35.TabIndex = 23
        Me.Label35.Tag = "S"
        Me.Label35.Text = "Khách đưa"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtField4.aaAcceptNextControl = True
        Me.txtField4.aaBorderLine = False
        Me.txtField4.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtField4.aaCustomFormat = "##,##0"
        Me.txtField4.aaDecimalPoint = False
        Me.txtField4.aaFontText = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtField4.aaForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtField4.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtField4.aaFormatThousands = True
        Me.txtField4.aaLabel = "Tổng tiền"
        Me.txtField4.aaLabelSize = 10
        Me.txtField4.aaLabelWidth = 0
        Me.txtField4.aaMultiline = False
        Me.txtField4.aaOnlyNumber = True
        Me.txtField4.aaReadOnly = False
        Me.txtField4.aaSelectAllFocus = True
        Me.txtField4.aaText = "0"
        Me.txtField4.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtField4.aaVisibleText = True
        Me.txtField4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtField4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtField4.BackColor = System.Drawing.Color.Transparent
        Me.txtField4.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtField4.ForeColor = System.Drawing.Color.Black
        Me.txtField4.Location = New System.Drawing.Point(114, 118)
        Me.txtField4.Name = "txtField4"
        Me.txtField4.Size = New System.Drawing.Size(319, 28)
        Me.txtField4.TabIndex = 22
        Me.txtField4.Tag = ""
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(2, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(113, 35)
        Me.Label5.TabIndex = 21
        Me.Label5.Tag = "S"
        Me.Label5.Text = "Tổng cộng"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(2, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(113, 28)
        Me.Label4.TabIndex = 20
        Me.Label4.Tag = "S"
        Me.Label4.Text = "Thuế suất"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(2, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 28)
        Me.Label2.TabIndex = 19
        Me.Label2.Tag = "S"
        Me.Label2.Text = "Chiết khấu"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(2, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 28)
        Me.Label1.TabIndex = 18
        Me.Label1.Tag = "S"
        Me.Label1.Text = "Tổng tiền"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.txtTongTien.aaLabelWidth = 0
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
        Me.txtTongTien.Location = New System.Drawing.Point(114, 84)
        Me.txtTongTien.Name = "txtTongTien"
        Me.txtTongTien.Size = New System.Drawing.Size(319, 36)
        Me.txtTongTien.TabIndex = 17
        Me.txtTienHang.aaAcceptNextControl = True
        Me.txtTienHang.aaBorderLine = False
        Me.txtTienHang.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTienHang.aaCustomFormat = "##,##0"
        Me.txtTienHang.aaDecimalPoint = False
        Me.txtTienHang.aaFontText = New System.Drawing.Font("Arial", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTienHang.aaForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTienHang.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTienHang.aaFormatThousands = True
        Me.txtTienHang.aaLabel = "Tổng tiền"
        Me.txtTienHang.aaLabelSize = 10
        Me.txtTienHang.aaLabelWidth = 0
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
        Me.txtTienHang.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienHang.ForeColor = System.Drawing.Color.Black
        Me.txtTienHang.Location = New System.Drawing.Point(114, 3)
        Me.txtTienHang.Name = "txtTienHang"
        Me.txtTienHang.Size = New System.Drawing.Size(319, 28)
        Me.txtTienHang.TabIndex = 12
        Me.cboThueSuat.aaAcceptNextControl = True
        Me.cboThueSuat.aaBorderLine = False
        Me.cboThueSuat.aaCodeWidth = 70
        Me.cboThueSuat.aaField3 = ""
        Me.cboThueSuat.aaField4 = ""
        Me.cboThueSuat.aaField5 = ""
        Me.cboThueSuat.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboThueSuat.aaLabel = "VAT"
        Me.cboThueSuat.aaLabelWidth = 0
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
        Me.cboThueSuat.Location = New System.Drawing.Point(114, 57)
        Me.cboThueSuat.Name = "cboThueSuat"
        Me.cboThueSuat.Size = New System.Drawing.Size(97, 29)
        Me.cboThueSuat.TabIndex = 15
        Me.cboThueSuat.Tag = ""
        Me.txtCK.aaAcceptNextControl = True
        Me.txtCK.aaBorderLine = False
        Me.txtCK.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtCK.aaCustomFormat = "##,##0.##"
        Me.txtCK.aaDecimalPoint = True
        Me.txtCK.aaFontText = New System.Drawing.Font("Arial", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtCK.aaForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtCK.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtCK.aaFormatThousands = True
        Me.txtCK.aaLabel = "Chiết khấu"
        Me.txtCK.aaLabelSize = 10
        Me.txtCK.aaLabelWidth = 0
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
        Me.txtCK.Location = New System.Drawing.Point(114, 30)
        Me.txtCK.Name = "txtCK"
        Me.txtCK.Size = New System.Drawing.Size(97, 28)
        Me.txtCK.TabIndex = 13
        Me.txtTienCK.aaAcceptNextControl = True
        Me.txtTienCK.aaBorderLine = False
        Me.txtTienCK.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtTienCK.aaCustomFormat = "##,##0"
        Me.txtTienCK.aaDecimalPoint = False
        Me.txtTienCK.aaFontText = New System.Drawing.Font("Arial", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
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
        Me.txtTienCK.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienCK.ForeColor = System.Drawing.Color.Black
        Me.txtTienCK.Location = New System.Drawing.Point(210, 30)
        Me.txtTienCK.Name = "txtTienCK"
        Me.txtTienCK.Size = New System.Drawing.Size(223, 28)
        Me.txtTienCK.TabIndex = 14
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
        Me.txtTienThue.Location = New System.Drawing.Point(210, 57)
        Me.txtTienThue.Name = "txtTienThue"
        Me.txtTienThue.Size = New System.Drawing.Size(223, 28)
        Me.txtTienThue.TabIndex = 16
        'btnChoTraMon
        '
        Me.btnChoTraMon.Location = New System.Drawing.Point(686, 225)
        Me.btnChoTraMon.Name = "btnChoTraMon"
        Me.btnChoTraMon.Size = New System.Drawing.Size(177, 23)
        Me.btnChoTraMon.TabIndex = 180
        Me.btnChoTraMon.Text = "Cho trả món khi in hóa đơn"
        Me.btnChoTraMon.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.txtChonBan)
        Me.GroupBox1.Controls.Add(Me.txtDishID)
        Me.GroupBox1.Controls.Add(Me.txtQty)
        Me.GroupBox1.Location = New System.Drawing.Point(251, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(313, 77)
        Me.GroupBox1.TabIndex = 182
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Chọn món nhanh"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(650, 116)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(91, 16)
        Me.Label18.TabIndex = 192
        Me.Label18.Tag = "S"
        Me.Label18.Text = "Đã in chế biến"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(651, 137)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 16)
        Me.Label9.TabIndex = 193
        Me.Label9.Tag = "S"
        Me.Label9.Text = "Đã in hoá đơn"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Purple
        Me.Label6.Location = New System.Drawing.Point(572, 155)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(206, 22)
        Me.Label6.TabIndex = 191
        Me.Label6.Tag = "S"
        Me.Label6.Text = "BÀN - KHU VỰC"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.AliceBlue
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.Location = New System.Drawing.Point(4, 12)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(20, 20)
        Me.Label21.TabIndex = 203
        Me.Label21.Tag = "S"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(29, 13)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(64, 16)
        Me.Label22.TabIndex = 204
        Me.Label22.Tag = "S"
        Me.Label22.Text = "Bàn trống"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Goldenrod
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.ForeColor = System.Drawing.Color.Goldenrod
        Me.Label23.Location = New System.Drawing.Point(4, 31)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(20, 20)
        Me.Label23.TabIndex = 198
        Me.Label23.Tag = "S"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(29, 32)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(85, 16)
        Me.Label24.TabIndex = 201
        Me.Label24.Tag = "S"
        Me.Label24.Text = "Đã chọn món"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(154, 32)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(90, 16)
        Me.Label26.TabIndex = 202
        Me.Label26.Tag = "S"
        Me.Label26.Text = "Đã in hoá đơn"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label27.Location = New System.Drawing.Point(130, 31)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(20, 20)
        Me.Label27.TabIndex = 200
        Me.Label27.Tag = "S"
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Tomato
        Me.Label28.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label28.Location = New System.Drawing.Point(130, 12)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(20, 20)
        Me.Label28.TabIndex = 199
        Me.Label28.Tag = "S"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Purple
        Me.Label13.Location = New System.Drawing.Point(1, 68)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 18)
        Me.Label13.TabIndex = 196
        Me.Label13.Tag = "S"
        Me.Label13.Text = "BÀN"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Location = New System.Drawing.Point(157, 13)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(91, 16)
        Me.Label29.TabIndex = 205
        Me.Label29.Tag = "S"
        Me.Label29.Text = "Đã in chế biến"
        '
        'lblDishName
        '
        Me.lblDishName.AutoSize = True
        Me.lblDishName.BackColor = System.Drawing.Color.Transparent
        Me.lblDishName.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDishName.ForeColor = System.Drawing.Color.Purple
        Me.lblDishName.Location = New System.Drawing.Point(253, 84)
        Me.lblDishName.Name = "lblDishName"
        Me.lblDishName.Size = New System.Drawing.Size(71, 18)
        Me.lblDishName.TabIndex = 206
        Me.lblDishName.Tag = "S,L"
        Me.lblDishName.Text = "MÓN ĂN"
        '
        'Panel10
        '
        Me.Panel10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel10.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.Panel10.BackgroundImage = CType(resources.GetObject("Panel10.BackgroundImage"), System.Drawing.Image)
        Me.Panel10.Controls.Add(Me.Label47)
        Me.Panel10.Controls.Add(Me.lblGia)
        Me.Panel10.Location = New System.Drawing.Point(0, 708)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(1007, 23)
        Me.Panel10.TabIndex = 208
        Me.Panel10.Tag = "S,L"
        '
        'Label47
        '
        Me.Label47.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label47.Location = New System.Drawing.Point(11, 4)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(176, 16)
        Me.Label47.TabIndex = 218
        Me.Label47.Text = "Nhấn F12 để chọn bàn mới"
        '
        'lblGia
        '
        Me.lblGia.AutoSize = True
        Me.lblGia.BackColor = System.Drawing.Color.Transparent
        Me.lblGia.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGia.ForeColor = System.Drawing.Color.Black
        Me.lblGia.Location = New System.Drawing.Point(251, 4)
        Me.lblGia.Name = "lblGia"
        Me.lblGia.Size = New System.Drawing.Size(57, 16)
        Me.lblGia.TabIndex = 217
        Me.lblGia.Tag = "S,L"
        Me.lblGia.Text = "Đơn giá"
        '
        'lblUser
        '
        Me.lblUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblUser.BackColor = System.Drawing.Color.Transparent
        Me.lblUser.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUser.ForeColor = System.Drawing.Color.Black
        Me.lblUser.Location = New System.Drawing.Point(4, 677)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(243, 19)
        Me.lblUser.TabIndex = 36
        Me.lblUser.Tag = "S,L"
        Me.lblUser.Text = "ixlanix"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Red
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Location = New System.Drawing.Point(624, 114)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(20, 20)
        Me.Label19.TabIndex = 209
        Me.Label19.Tag = "S"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Blue
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label20.Location = New System.Drawing.Point(624, 133)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(20, 20)
        Me.Label20.TabIndex = 210
        Me.Label20.Tag = "S"
        '
        'Panel9
        '
        Me.Panel9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel9.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.Panel9.Controls.Add(Me.lblCompanyAdd)
        Me.Panel9.Controls.Add(Me.lblCompanyName)
        Me.Panel9.Controls.Add(Me.Panel4)
        Me.Panel9.Controls.Add(Me.Panel2)
        Me.Panel9.Location = New System.Drawing.Point(564, -1)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(443, 77)
        Me.Panel9.TabIndex = 216
        Me.Panel9.Tag = "S,L"
        '
        'lblCompanyAdd
        '
        Me.lblCompanyAdd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCompanyAdd.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyAdd.ForeColor = System.Drawing.Color.White
        Me.lblCompanyAdd.Location = New System.Drawing.Point(52, 45)
        Me.lblCompanyAdd.Name = "lblCompanyAdd"
        Me.lblCompanyAdd.Size = New System.Drawing.Size(310, 20)
        Me.lblCompanyAdd.TabIndex = 84
        Me.lblCompanyAdd.Tag = "S,L"
        Me.lblCompanyAdd.Text = "123 Đường Mẫu, Phường Mẫu, Quận Mẫu"
        Me.lblCompanyAdd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCompanyName
        '
        Me.lblCompanyName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCompanyName.BackColor = System.Drawing.Color.Transparent
        Me.lblCompanyName.Font = New System.Drawing.Font("Times New Roman", 27.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyName.ForeColor = System.Drawing.Color.White
        Me.lblCompanyName.Location = New System.Drawing.Point(38, 2)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(332, 43)
        Me.lblCompanyName.TabIndex = 83
        Me.lblCompanyName.Tag = "S,L"
        Me.lblCompanyName.Text = "ixlaNix CoffeeShop"
        Me.lblCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.Location = New System.Drawing.Point(848, 74)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(84, 87)
        Me.Panel4.TabIndex = 108
        Me.Panel4.Tag = "S,L"
        Me.Panel4.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel2.Location = New System.Drawing.Point(363, 32)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(82, 45)
        Me.Panel2.TabIndex = 86
        Me.Panel2.Tag = "S,L"
        '
        'Panel3
        '
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Controls.Add(Me.Label17)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Location = New System.Drawing.Point(567, 43)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(85, 70)
        Me.Panel3.TabIndex = 217
        Me.Panel3.Tag = "S,L"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.AliceBlue
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Location = New System.Drawing.Point(106, 100)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(20, 20)
        Me.Label16.TabIndex = 97
        Me.Label16.Tag = "S"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(131, 101)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 16)
        Me.Label17.TabIndex = 98
        Me.Label17.Tag = "S"
        Me.Label17.Text = "Bàn trống"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(106, 119)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(20, 20)
        Me.Label8.TabIndex = 91
        Me.Label8.Tag = "S"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(131, 120)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(85, 16)
        Me.Label12.TabIndex = 94
        Me.Label12.Tag = "S"
        Me.Label12.Text = "Đã chọn món"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(131, 158)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(90, 16)
        Me.Label15.TabIndex = 96
        Me.Label15.Tag = "S"
        Me.Label15.Text = "Đã in hoá đơn"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Location = New System.Drawing.Point(106, 138)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(20, 20)
        Me.Label10.TabIndex = 92
        Me.Label10.Tag = "L,S"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(131, 139)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(91, 16)
        Me.Label14.TabIndex = 95
        Me.Label14.Tag = "S"
        Me.Label14.Text = "Đã in chế biến"
        '
        'Label11
        '
        Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Purple
        Me.Label11.Location = New System.Drawing.Point(638, 77)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(296, 35)
        Me.Label11.TabIndex = 218
        Me.Label11.Tag = "S"
        Me.Label11.Text = "THÔNG TIN HOÁ ĐƠN"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel7
        '
        Me.Panel7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel7.BackColor = System.Drawing.Color.Transparent
        Me.Panel7.BackgroundImage = CType(resources.GetObject("Panel7.BackgroundImage"), System.Drawing.Image)
        Me.Panel7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel7.Location = New System.Drawing.Point(937, 76)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(68, 55)
        Me.Panel7.TabIndex = 219
        Me.Panel7.Tag = "S,L"
        '
        'pnlGopBan
        '
        Me.pnlGopBan.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlGopBan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlGopBan.Controls.Add(Me.Label30)
        Me.pnlGopBan.Controls.Add(Me.cboKhuVucChuyen)
        Me.pnlGopBan.Controls.Add(Me.lblBanChon)
        Me.pnlGopBan.Controls.Add(Me.lblKhuVucChon)
        Me.pnlGopBan.Controls.Add(Me.Label31)
        Me.pnlGopBan.Controls.Add(Me.Label32)
        Me.pnlGopBan.Controls.Add(Me.LinkLabel5)
        Me.pnlGopBan.Controls.Add(Me.lnkThucHienChuyenBan)
        Me.pnlGopBan.Controls.Add(Me.cboBanChuyen)
        Me.pnlGopBan.Controls.Add(Me.rabGopBan)
        Me.pnlGopBan.Controls.Add(Me.radChuyenBan)
        Me.pnlGopBan.Location = New System.Drawing.Point(238, 134)
        Me.pnlGopBan.Name = "pnlGopBan"
        Me.pnlGopBan.Size = New System.Drawing.Size(315, 152)
        Me.pnlGopBan.TabIndex = 232
        Me.pnlGopBan.Tag = "S,L"
        Me.pnlGopBan.Visible = False
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(159, 32)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(12, 16)
        Me.Label30.TabIndex = 92
        Me.Label30.Tag = "S"
        Me.Label30.Text = "-"
        '
        'cboKhuVucChuyen
        '
        Me.cboKhuVucChuyen.aaAcceptNextControl = True
        Me.cboKhuVucChuyen.aaBorderLine = False
        Me.cboKhuVucChuyen.aaCodeWidth = 100
        Me.cboKhuVucChuyen.aaField3 = ""
        Me.cboKhuVucChuyen.aaField4 = ""
        Me.cboKhuVucChuyen.aaField5 = ""
        Me.cboKhuVucChuyen.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboKhuVucChuyen.aaLabel = "Khu vực"
        Me.cboKhuVucChuyen.aaLabelWidth = 60
        Me.cboKhuVucChuyen.aaListColWidth = "100,100,100,100"
        Me.cboKhuVucChuyen.aaMaxDropDownItems = 4
        Me.cboKhuVucChuyen.aaSelectIndex = -1
        Me.cboKhuVucChuyen.aaValueCode = ""
        Me.cboKhuVucChuyen.aaValueName = ""
        Me.cboKhuVucChuyen.aaVisibleAddNew = False
        Me.cboKhuVucChuyen.aaVisibleText = True
        Me.cboKhuVucChuyen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboKhuVucChuyen.BackColor = System.Drawing.Color.Transparent
        Me.cboKhuVucChuyen.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKhuVucChuyen.ForeColor = System.Drawing.Color.Black
        Me.cboKhuVucChuyen.Location = New System.Drawing.Point(4, 79)
        Me.cboKhuVucChuyen.Name = "cboKhuVucChuyen"
        Me.cboKhuVucChuyen.Size = New System.Drawing.Size(300, 24)
        Me.cboKhuVucChuyen.TabIndex = 16
        Me.cboKhuVucChuyen.Tag = "N"
        '
        'lblBanChon
        '
        Me.lblBanChon.AutoSize = True
        Me.lblBanChon.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.lblBanChon.Location = New System.Drawing.Point(78, 32)
        Me.lblBanChon.Name = "lblBanChon"
        Me.lblBanChon.Size = New System.Drawing.Size(82, 16)
        Me.lblBanChon.TabIndex = 91
        Me.lblBanChon.Tag = "S"
        Me.lblBanChon.Text = "lblBanChon"
        '
        'lblKhuVucChon
        '
        Me.lblKhuVucChon.AutoSize = True
        Me.lblKhuVucChon.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.lblKhuVucChon.Location = New System.Drawing.Point(177, 32)
        Me.lblKhuVucChon.Name = "lblKhuVucChon"
        Me.lblKhuVucChon.Size = New System.Drawing.Size(106, 16)
        Me.lblKhuVucChon.TabIndex = 90
        Me.lblKhuVucChon.Tag = "S,L"
        Me.lblKhuVucChon.Text = "lblKhuVucChon"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(5, 32)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(67, 16)
        Me.Label31.TabIndex = 89
        Me.Label31.Tag = "S"
        Me.Label31.Text = "Bàn chọn:"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(5, 7)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(163, 16)
        Me.Label32.TabIndex = 87
        Me.Label32.Tag = "S"
        Me.Label32.Text = "CHUYỂN BÀN - GỘP BÀN"
        '
        'cboBanChuyen
        '
        Me.cboBanChuyen.aaAcceptNextControl = True
        Me.cboBanChuyen.aaBorderLine = False
        Me.cboBanChuyen.aaCodeWidth = 100
        Me.cboBanChuyen.aaField3 = ""
        Me.cboBanChuyen.aaField4 = ""
        Me.cboBanChuyen.aaField5 = ""
        Me.cboBanChuyen.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboBanChuyen.aaLabel = "Bàn"
        Me.cboBanChuyen.aaLabelWidth = 35
        Me.cboBanChuyen.aaListColWidth = "100,100,100,100"
        Me.cboBanChuyen.aaMaxDropDownItems = 6
        Me.cboBanChuyen.aaSelectIndex = -1
        Me.cboBanChuyen.aaValueCode = ""
        Me.cboBanChuyen.aaValueName = ""
        Me.cboBanChuyen.aaVisibleAddNew = False
        Me.cboBanChuyen.aaVisibleText = True
        Me.cboBanChuyen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboBanChuyen.BackColor = System.Drawing.Color.Transparent
        Me.cboBanChuyen.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBanChuyen.ForeColor = System.Drawing.Color.Black
        Me.cboBanChuyen.Location = New System.Drawing.Point(29, 102)
        Me.cboBanChuyen.Name = "cboBanChuyen"
        Me.cboBanChuyen.Size = New System.Drawing.Size(201, 24)
        Me.cboBanChuyen.TabIndex = 17
        Me.cboBanChuyen.Tag = "N"
        '
        'rabGopBan
        '
        Me.rabGopBan.AutoSize = True
        Me.rabGopBan.Location = New System.Drawing.Point(175, 53)
        Me.rabGopBan.Name = "rabGopBan"
        Me.rabGopBan.Size = New System.Drawing.Size(100, 20)
        Me.rabGopBan.TabIndex = 1
        Me.rabGopBan.Tag = "S"
        Me.rabGopBan.Text = "Gộp bàn đến"
        Me.rabGopBan.UseVisualStyleBackColor = True
        '
        'radChuyenBan
        '
        Me.radChuyenBan.AutoSize = True
        Me.radChuyenBan.Checked = True
        Me.radChuyenBan.Location = New System.Drawing.Point(34, 53)
        Me.radChuyenBan.Name = "radChuyenBan"
        Me.radChuyenBan.Size = New System.Drawing.Size(120, 20)
        Me.radChuyenBan.TabIndex = 0
        Me.radChuyenBan.TabStop = True
        Me.radChuyenBan.Tag = "S"
        Me.radChuyenBan.Text = "Chuyển bàn đến"
        Me.radChuyenBan.UseVisualStyleBackColor = True
        '
        'lnkTienGio
        '
        Me.lnkTienGio.AutoSize = True
        Me.lnkTienGio.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkTienGio.Location = New System.Drawing.Point(765, 159)
        Me.lnkTienGio.Name = "lnkTienGio"
        Me.lnkTienGio.Size = New System.Drawing.Size(89, 16)
        Me.lnkTienGio.TabIndex = 278
        Me.lnkTienGio.TabStop = True
        Me.lnkTienGio.Tag = "S"
        Me.lnkTienGio.Text = "Tính tiền giờ"
        '
        'chkTinhGio
        '
        Me.chkTinhGio.AutoSize = True
        Me.chkTinhGio.Font = New System.Drawing.Font("Arial", 12.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.chkTinhGio.ForeColor = System.Drawing.Color.Red
        Me.chkTinhGio.Location = New System.Drawing.Point(753, 120)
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
    End Sub

End Class
