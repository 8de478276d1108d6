Partial Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(S04F_HoaDonBan03))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel
        Me.lnkTaoMon = New System.Windows.Forms.LinkLabel
        Me.lnkLuuThongTin = New System.Windows.Forms.LinkLabel
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel
        Me.lnkTraMon = New System.Windows.Forms.LinkLabel
        Me.lnkChuyenGopBan = New System.Windows.Forms.LinkLabel
        Me.lnkTaoMonNhanh = New System.Windows.Forms.LinkLabel
        Me.btnF9 = New System.Windows.Forms.Button
        Me.btnMoRong = New System.Windows.Forms.Button
        Me.btnF4 = New System.Windows.Forms.Button
        Me.btnInCheBien = New System.Windows.Forms.Button
        Me.LinkLabel5 = New System.Windows.Forms.LinkLabel
        Me.lnkThucHienChuyenBan = New System.Windows.Forms.LinkLabel
        Me.btnF8 = New System.Windows.Forms.Button
        Me.LnkRefresh = New System.Windows.Forms.LinkLabel
        Me.btnGomNhom = New System.Windows.Forms.Button
        Me.btnHienThiMon = New System.Windows.Forms.Button
        Me.LnkSuaPhieuTT = New System.Windows.Forms.LinkLabel
        Me.LnkTachBill = New System.Windows.Forms.LinkLabel
        Me.btnKMai = New System.Windows.Forms.Button
        Me.btnTheVip = New System.Windows.Forms.Button
        Me.LnkLuuThongTin2 = New System.Windows.Forms.LinkLabel
        Me.txtChonBan = New sg_Controls.sg_AutoComplateTextBox
        Me.txtDishID = New sg_Controls.sg_AutoComplateTextBox
        Me.txtQty = New sg_Controls.sg_TextBox
        Me.gTable = New sg_Controls.sg_Grid
        Me.gDish = New sg_Controls.sg_Grid
        Me.gItem = New sg_Controls.sg_Grid
        Me.pnlTaoMon = New System.Windows.Forms.Panel
        Me.cboNhomHang = New sg_Controls.sg_ComboTwoCol
        Me.chkTinhTonKho = New sg_Controls.sg_CheckBox
        Me.chkSuDung = New sg_Controls.sg_CheckBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.dtpNgayTao = New sg_Controls.sg_DateTimePicker
        Me.cboCachTinhGiaVon = New sg_Controls.sg_ComboTwoCol
        Me.txtDVT = New sg_Controls.sg_TextBox
        Me.txtMaHang2 = New sg_Controls.sg_TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.txtTenHang_V = New sg_Controls.sg_TextBox
        Me.txtTenHang_E = New sg_Controls.sg_TextBox
        Me.txtMaHang = New sg_Controls.sg_TextBox
        Me.radNVT = New System.Windows.Forms.RadioButton
        Me.radHangHoa = New System.Windows.Forms.RadioButton
        Me.radThanhPham = New System.Windows.Forms.RadioButton
        Me.gPrice = New sg_Controls.sg_Grid
        Me.Label25 = New System.Windows.Forms.Label
        Me.pnlMoRong = New System.Windows.Forms.Panel
        Me.txtSoLanInCheBien = New sg_Controls.sg_TextBox
        Me.LnkTraMonInCheBien = New System.Windows.Forms.LinkLabel
        Me.txtID1 = New sg_Controls.sg_TextBox
        Me.cboMaKH = New sg_Controls.sg_ComboTwoCol
        Me.dtpNgayHT = New sg_Controls.sg_DateTimePicker
        Me.dtpNgayLap = New sg_Controls.sg_DateTimePicker
        Me.txtSoKhachHang = New sg_Controls.sg_TextBox
        Me.cboNVChonMon = New sg_Controls.sg_ComboTwoCol
        Me.cboLoaiThanhToan = New sg_Controls.sg_ComboTwoCol
        Me.txtTrangThai = New sg_Controls.sg_TextBox
        Me.txtID2 = New sg_Controls.sg_TextBox
        Me.chkSTTienPVu = New System.Windows.Forms.CheckBox
        Me.chkSTTien = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.txtGhiChu = New sg_Controls.sg_TextBox
        Me.txtTamUng = New sg_Controls.sg_TextBox
        Me.txtPhiPhucVu = New sg_Controls.sg_TextBox
        Me.cboMaNVLap = New sg_Controls.sg_ComboTwoCol
        Me.LnkSuaCKSauKhiInHD = New System.Windows.Forms.LinkLabel
        Me.cboNVPVu = New sg_Controls.sg_ComboTwoCol
        Me.txtTienPhiPhucVu = New sg_Controls.sg_TextBox
        Me.pnlTraMon = New System.Windows.Forms.Panel
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.gReturn = New sg_Controls.sg_Grid
        Me.Label7 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Label36 = New System.Windows.Forms.Label
        Me.txtTienTraLai = New sg_Controls.sg_TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.txtField4 = New sg_Controls.sg_TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtTongTien = New sg_Controls.sg_TextBox
        Me.txtTienHang = New sg_Controls.sg_TextBox
        Me.cboThueSuat = New sg_Controls.sg_ComboTwoCol
        Me.txtCK = New sg_Controls.sg_TextBox
        Me.txtTienCK = New sg_Controls.sg_TextBox
        Me.txtTienThue = New sg_Controls.sg_TextBox
        Me.btnChoTraMon = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.lblDishName = New System.Windows.Forms.Label
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Label47 = New System.Windows.Forms.Label
        Me.lblGia = New System.Windows.Forms.Label
        Me.lblUser = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.lblCompanyAdd = New System.Windows.Forms.Label
        Me.lblCompanyName = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.pnlGopBan = New System.Windows.Forms.Panel
        Me.Label30 = New System.Windows.Forms.Label
        Me.cboKhuVucChuyen = New sg_Controls.sg_ComboTwoCol
        Me.lblBanChon = New System.Windows.Forms.Label
        Me.lblKhuVucChon = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.cboBanChuyen = New sg_Controls.sg_ComboTwoCol
        Me.rabGopBan = New System.Windows.Forms.RadioButton
        Me.radChuyenBan = New System.Windows.Forms.RadioButton
        Me.lnkTienGio = New System.Windows.Forms.LinkLabel
        Me.chkTinhGio = New System.Windows.Forms.CheckBox
        Me.pnlTienGio = New System.Windows.Forms.Panel
        Me.txtPhutVao1 = New sg_Controls.sg_TextBox
        Me.txtGioVao1 = New sg_Controls.sg_TextBox
        Me.dtpNgayVao1 = New sg_Controls.sg_DateTimePicker
        Me.LnkChoSuaNgayVaoTienGio = New System.Windows.Forms.LinkLabel
        Me.txtTienGio = New sg_Controls.sg_TextBox
        Me.dtpNgayVao = New sg_Controls.sg_DateTimePicker
        Me.txtPhutVao = New sg_Controls.sg_TextBox
        Me.txtGioVao = New sg_Controls.sg_TextBox
        Me.txtField2 = New sg_Controls.sg_TextBox
        Me.txtField1 = New sg_Controls.sg_TextBox
        Me.dtpNgayRa = New sg_Controls.sg_DateTimePicker
        Me.txtPhutRa = New sg_Controls.sg_TextBox
        Me.txtGioRa = New sg_Controls.sg_TextBox
        Me.LnkTinhGio = New System.Windows.Forms.LinkLabel
        Me.LinkLabel6 = New System.Windows.Forms.LinkLabel
        Me.Label37 = New System.Windows.Forms.Label
        Me.lblNgayGioVao = New System.Windows.Forms.Label
        Me.txtSoGio = New sg_Controls.sg_TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.LnkChoInLaiPhieu = New System.Windows.Forms.LinkLabel
        Me.LnkChoXoaTienGio = New System.Windows.Forms.LinkLabel
        Me.pnlSoLuongTra = New System.Windows.Forms.Panel
        Me.LinkLabel7 = New System.Windows.Forms.LinkLabel
        Me.btnTraMon = New System.Windows.Forms.Button
        Me.txtSoLuongTra = New sg_Controls.sg_TextBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.panTheVip = New System.Windows.Forms.Panel
        Me.txtDiemTichLuy = New sg_Controls.sg_TextBox
        Me.txtDienThoai1 = New sg_Controls.sg_TextBox
        Me.txtMaTheVip1 = New sg_Controls.sg_AutoComplateTextBox
        Me.chkSuDung01 = New sg_Controls.sg_CheckBox
        Me.txtMucChietKhau = New sg_Controls.sg_TextBox
        Me.dtpNgayHetHan = New sg_Controls.sg_DateTimePicker
        Me.dtpNgayPhatHanh = New sg_Controls.sg_DateTimePicker
        Me.txtDiaChi1 = New sg_Controls.sg_TextBox
        Me.txtTenKH1 = New sg_Controls.sg_TextBox
        Me.txtMaTheVip = New sg_Controls.sg_TextBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.txtMaBan = New sg_Controls.sg_TextBox
        Me.txtAreaName = New sg_Controls.sg_TextBox
        Me.txtMaKV = New sg_Controls.sg_TextBox
        CType(Me.gTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gDish, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTaoMon.SuspendLayout()
        CType(Me.gPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMoRong.SuspendLayout()
        Me.pnlTraMon.SuspendLayout()
        CType(Me.gReturn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlGopBan.SuspendLayout()
        Me.pnlTienGio.SuspendLayout()
        Me.pnlSoLuongTra.SuspendLayout()
        Me.panTheVip.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnF1
        '
        Me.btnF1.Location = New System.Drawing.Point(986, -1)
        '
        'btnF11
        '
        Me.btnF11.Location = New System.Drawing.Point(963, -1)
        '
        'btnESC
        '
        Me.btnESC.BackColor = System.Drawing.Color.White
        Me.btnESC.Location = New System.Drawing.Point(946, 666)
        Me.btnESC.Size = New System.Drawing.Size(59, 25)
        Me.btnESC.UseVisualStyleBackColor = False
        '
        'LinkLabel4
        '
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel4.LinkColor = System.Drawing.Color.Red
        Me.LinkLabel4.Location = New System.Drawing.Point(408, 4)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(17, 16)
        Me.LinkLabel4.TabIndex = 86
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Tag = "S,L"
        Me.LinkLabel4.Text = "X"
        Me.ToolTip1.SetToolTip(Me.LinkLabel4, "Ctrl + F")
        '
        'lnkTaoMon
        '
        Me.lnkTaoMon.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkTaoMon.AutoSize = True
        Me.lnkTaoMon.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkTaoMon.Location = New System.Drawing.Point(368, 312)
        Me.lnkTaoMon.Name = "lnkTaoMon"
        Me.lnkTaoMon.Size = New System.Drawing.Size(64, 16)
        Me.lnkTaoMon.TabIndex = 4
        Me.lnkTaoMon.TabStop = True
        Me.lnkTaoMon.Tag = "S"
        Me.lnkTaoMon.Text = "Tạo món"
        Me.ToolTip1.SetToolTip(Me.lnkTaoMon, "Ctrl + E")
        '
        'lnkLuuThongTin
        '
        Me.lnkLuuThongTin.AutoSize = True
        Me.lnkLuuThongTin.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkLuuThongTin.Location = New System.Drawing.Point(329, 287)
        Me.lnkLuuThongTin.Name = "lnkLuuThongTin"
        Me.lnkLuuThongTin.Size = New System.Drawing.Size(93, 16)
        Me.lnkLuuThongTin.TabIndex = 80
        Me.lnkLuuThongTin.TabStop = True
        Me.lnkLuuThongTin.Tag = "S"
        Me.lnkLuuThongTin.Text = "Lưu thông tin"
        Me.ToolTip1.SetToolTip(Me.lnkLuuThongTin, "Ctrl + S")
        '
        'LinkLabel3
        '
        Me.LinkLabel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel3.Location = New System.Drawing.Point(414, 168)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(73, 16)
        Me.LinkLabel3.TabIndex = 0
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Tag = "S,L"
        Me.LinkLabel3.Text = "In trả món"
        Me.ToolTip1.SetToolTip(Me.LinkLabel3, "Ctrl + E")
        '
        'lnkTraMon
        '
        Me.lnkTraMon.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkTraMon.AutoSize = True
        Me.lnkTraMon.BackColor = System.Drawing.Color.Transparent
        Me.lnkTraMon.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkTraMon.Location = New System.Drawing.Point(872, 159)
        Me.lnkTraMon.Name = "lnkTraMon"
        Me.lnkTraMon.Size = New System.Drawing.Size(127, 16)
        Me.lnkTraMon.TabIndex = 190
        Me.lnkTraMon.TabStop = True
        Me.lnkTraMon.Tag = "S"
        Me.lnkTraMon.Text = "Danh sách trả món"
        Me.ToolTip1.SetToolTip(Me.lnkTraMon, "Ctrl + T")
        '
        'lnkChuyenGopBan
        '
        Me.lnkChuyenGopBan.AutoSize = True
        Me.lnkChuyenGopBan.BackColor = System.Drawing.Color.Transparent
        Me.lnkChuyenGopBan.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkChuyenGopBan.Location = New System.Drawing.Point(122, 71)
        Me.lnkChuyenGopBan.Name = "lnkChuyenGopBan"
        Me.lnkChuyenGopBan.Size = New System.Drawing.Size(120, 16)
        Me.lnkChuyenGopBan.TabIndex = 197
        Me.lnkChuyenGopBan.TabStop = True
        Me.lnkChuyenGopBan.Tag = "S"
        Me.lnkChuyenGopBan.Text = "Chuyển - gộp bàn"
        Me.ToolTip1.SetToolTip(Me.lnkChuyenGopBan, "Ctrl + B")
        '
        'lnkTaoMonNhanh
        '
        Me.lnkTaoMonNhanh.AutoSize = True
        Me.lnkTaoMonNhanh.BackColor = System.Drawing.Color.Transparent
        Me.lnkTaoMonNhanh.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkTaoMonNhanh.ForeColor = System.Drawing.Color.Red
        Me.lnkTaoMonNhanh.Location = New System.Drawing.Point(341, 86)
        Me.lnkTaoMonNhanh.Name = "lnkTaoMonNhanh"
        Me.lnkTaoMonNhanh.Size = New System.Drawing.Size(108, 16)
        Me.lnkTaoMonNhanh.TabIndex = 207
        Me.lnkTaoMonNhanh.TabStop = True
        Me.lnkTaoMonNhanh.Text = "Tạo món nhanh"
        Me.ToolTip1.SetToolTip(Me.lnkTaoMonNhanh, "Ctrl + M")
        '
        'btnF9
        '
        Me.btnF9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF9.BackColor = System.Drawing.Color.White
        Me.btnF9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF9.Image = CType(resources.GetObject("btnF9.Image"), System.Drawing.Image)
        Me.btnF9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF9.Location = New System.Drawing.Point(516, 666)
        Me.btnF9.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF9.Name = "btnF9"
        Me.btnF9.Size = New System.Drawing.Size(67, 25)
        Me.btnF9.TabIndex = 213
        Me.btnF9.Text = "In h.đơn"
        Me.btnF9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF9, "F9")
        Me.btnF9.UseVisualStyleBackColor = False
        '
        'btnMoRong
        '
        Me.btnMoRong.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMoRong.BackColor = System.Drawing.Color.White
        Me.btnMoRong.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMoRong.Image = CType(resources.GetObject("btnMoRong.Image"), System.Drawing.Image)
        Me.btnMoRong.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMoRong.Location = New System.Drawing.Point(372, 666)
        Me.btnMoRong.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnMoRong.Name = "btnMoRong"
        Me.btnMoRong.Size = New System.Drawing.Size(66, 25)
        Me.btnMoRong.TabIndex = 216
        Me.btnMoRong.Tag = "S"
        Me.btnMoRong.Text = "Mở rộng"
        Me.btnMoRong.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnMoRong, "F2")
        Me.btnMoRong.UseVisualStyleBackColor = False
        '
        'btnF4
        '
        Me.btnF4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF4.BackColor = System.Drawing.Color.White
        Me.btnF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF4.Image = CType(resources.GetObject("btnF4.Image"), System.Drawing.Image)
        Me.btnF4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF4.Location = New System.Drawing.Point(603, 666)
        Me.btnF4.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF4.Name = "btnF4"
        Me.btnF4.Size = New System.Drawing.Size(76, 25)
        Me.btnF4.TabIndex = 212
        Me.btnF4.Text = "Lưu h.đơn"
        Me.btnF4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF4, "F4")
        Me.btnF4.UseVisualStyleBackColor = False
        '
        'btnInCheBien
        '
        Me.btnInCheBien.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInCheBien.BackColor = System.Drawing.Color.White
        Me.btnInCheBien.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInCheBien.Image = CType(resources.GetObject("btnInCheBien.Image"), System.Drawing.Image)
        Me.btnInCheBien.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnInCheBien.Location = New System.Drawing.Point(445, 666)
        Me.btnInCheBien.Margin = New System.Windows.Forms.Padding(4)
        Me.btnInCheBien.Name = "btnInCheBien"
        Me.btnInCheBien.Size = New System.Drawing.Size(68, 25)
        Me.btnInCheBien.TabIndex = 211
        Me.btnInCheBien.Text = "In c.biến"
        Me.btnInCheBien.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnInCheBien, "F3")
        Me.btnInCheBien.UseVisualStyleBackColor = False
        '
        'LinkLabel5
        '
        Me.LinkLabel5.AutoSize = True
        Me.LinkLabel5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel5.LinkColor = System.Drawing.Color.Red
        Me.LinkLabel5.Location = New System.Drawing.Point(288, 5)
        Me.LinkLabel5.Name = "LinkLabel5"
        Me.LinkLabel5.Size = New System.Drawing.Size(17, 16)
        Me.LinkLabel5.TabIndex = 86
        Me.LinkLabel5.TabStop = True
        Me.LinkLabel5.Tag = "S,L"
        Me.LinkLabel5.Text = "X"
        Me.ToolTip1.SetToolTip(Me.LinkLabel5, "Ctrl + F")
        '
        'lnkThucHienChuyenBan
        '
        Me.lnkThucHienChuyenBan.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkThucHienChuyenBan.AutoSize = True
        Me.lnkThucHienChuyenBan.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkThucHienChuyenBan.Location = New System.Drawing.Point(238, 126)
        Me.lnkThucHienChuyenBan.Name = "lnkThucHienChuyenBan"
        Me.lnkThucHienChuyenBan.Size = New System.Drawing.Size(72, 16)
        Me.lnkThucHienChuyenBan.TabIndex = 85
        Me.lnkThucHienChuyenBan.TabStop = True
        Me.lnkThucHienChuyenBan.Tag = "S"
        Me.lnkThucHienChuyenBan.Text = "Thực hiên"
        Me.ToolTip1.SetToolTip(Me.lnkThucHienChuyenBan, "Ctrl + E")
        '
        'btnF8
        '
        Me.btnF8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF8.BackColor = System.Drawing.Color.White
        Me.btnF8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF8.Image = CType(resources.GetObject("btnF8.Image"), System.Drawing.Image)
        Me.btnF8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF8.Location = New System.Drawing.Point(881, 666)
        Me.btnF8.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnF8.Name = "btnF8"
        Me.btnF8.Size = New System.Drawing.Size(59, 25)
        Me.btnF8.TabIndex = 246
        Me.btnF8.Text = "Export"
        Me.btnF8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnF8, "F8")
        Me.btnF8.UseVisualStyleBackColor = False
        '
        'LnkRefresh
        '
        Me.LnkRefresh.AutoSize = True
        Me.LnkRefresh.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.LnkRefresh.Location = New System.Drawing.Point(47, 71)
        Me.LnkRefresh.Name = "LnkRefresh"
        Me.LnkRefresh.Size = New System.Drawing.Size(56, 16)
        Me.LnkRefresh.TabIndex = 260
        Me.LnkRefresh.TabStop = True
        Me.LnkRefresh.Tag = "S"
        Me.LnkRefresh.Text = "Refresh"
        Me.ToolTip1.SetToolTip(Me.LnkRefresh, "F5")
        '
        'btnGomNhom
        '
        Me.btnGomNhom.BackgroundImage = CType(resources.GetObject("btnGomNhom.BackgroundImage"), System.Drawing.Image)
        Me.btnGomNhom.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnGomNhom.Location = New System.Drawing.Point(523, 83)
        Me.btnGomNhom.Name = "btnGomNhom"
        Me.btnGomNhom.Size = New System.Drawing.Size(21, 21)
        Me.btnGomNhom.TabIndex = 294
        Me.btnGomNhom.Tag = "L,S"
        Me.ToolTip1.SetToolTip(Me.btnGomNhom, "Gom nhóm")
        Me.btnGomNhom.UseVisualStyleBackColor = True
        '
        'btnHienThiMon
        '
        Me.btnHienThiMon.BackgroundImage = CType(resources.GetObject("btnHienThiMon.BackgroundImage"), System.Drawing.Image)
        Me.btnHienThiMon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnHienThiMon.Location = New System.Drawing.Point(544, 83)
        Me.btnHienThiMon.Name = "btnHienThiMon"
        Me.btnHienThiMon.Size = New System.Drawing.Size(21, 21)
        Me.btnHienThiMon.TabIndex = 295
        Me.btnHienThiMon.Tag = "L,S"
        Me.ToolTip1.SetToolTip(Me.btnHienThiMon, "Hiển thị tất cả món")
        Me.btnHienThiMon.UseVisualStyleBackColor = True
        '
        'LnkSuaPhieuTT
        '
        Me.LnkSuaPhieuTT.AutoSize = True
        Me.LnkSuaPhieuTT.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LnkSuaPhieuTT.Location = New System.Drawing.Point(150, 287)
        Me.LnkSuaPhieuTT.Name = "LnkSuaPhieuTT"
        Me.LnkSuaPhieuTT.Size = New System.Drawing.Size(120, 16)
        Me.LnkSuaPhieuTT.TabIndex = 94
        Me.LnkSuaPhieuTT.TabStop = True
        Me.LnkSuaPhieuTT.Tag = "S"
        Me.LnkSuaPhieuTT.Text = "Sửa phiếu T.Toán"
        Me.ToolTip1.SetToolTip(Me.LnkSuaPhieuTT, "Ctrl + S")
        '
        'LnkTachBill
        '
        Me.LnkTachBill.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LnkTachBill.AutoSize = True
        Me.LnkTachBill.BackColor = System.Drawing.Color.Transparent
        Me.LnkTachBill.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LnkTachBill.Location = New System.Drawing.Point(872, 136)
        Me.LnkTachBill.Name = "LnkTachBill"
        Me.LnkTachBill.Size = New System.Drawing.Size(64, 16)
        Me.LnkTachBill.TabIndex = 362
        Me.LnkTachBill.TabStop = True
        Me.LnkTachBill.Tag = "S"
        Me.LnkTachBill.Text = "Tách Bill"
        Me.ToolTip1.SetToolTip(Me.LnkTachBill, "Ctrl + T")
        '
        'btnKMai
        '
        Me.btnKMai.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnKMai.BackColor = System.Drawing.Color.White
        Me.btnKMai.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnKMai.Image = CType(resources.GetObject("btnKMai.Image"), System.Drawing.Image)
        Me.btnKMai.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnKMai.Location = New System.Drawing.Point(780, 666)
        Me.btnKMai.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnKMai.Name = "btnKMai"
        Me.btnKMai.Size = New System.Drawing.Size(92, 25)
        Me.btnKMai.TabIndex = 384
        Me.btnKMai.Text = "C.Trình K.Mãi"
        Me.btnKMai.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnKMai, "F7")
        Me.btnKMai.UseVisualStyleBackColor = False
        '
        'btnTheVip
        '
        Me.btnTheVip.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTheVip.BackColor = System.Drawing.Color.White
        Me.btnTheVip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTheVip.Image = CType(resources.GetObject("btnTheVip.Image"), System.Drawing.Image)
        Me.btnTheVip.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTheVip.Location = New System.Drawing.Point(697, 666)
        Me.btnTheVip.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnTheVip.Name = "btnTheVip"
        Me.btnTheVip.Size = New System.Drawing.Size(69, 25)
        Me.btnTheVip.TabIndex = 407
        Me.btnTheVip.Text = "Thẻ Vip"
        Me.btnTheVip.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnTheVip, "F6")
        Me.btnTheVip.UseVisualStyleBackColor = False
        '
        'LnkLuuThongTin2
        '
        Me.LnkLuuThongTin2.AutoSize = True
        Me.LnkLuuThongTin2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LnkLuuThongTin2.Location = New System.Drawing.Point(20, 165)
        Me.LnkLuuThongTin2.Name = "LnkLuuThongTin2"
        Me.LnkLuuThongTin2.Size = New System.Drawing.Size(93, 16)
        Me.LnkLuuThongTin2.TabIndex = 99
        Me.LnkLuuThongTin2.TabStop = True
        Me.LnkLuuThongTin2.Tag = "S"
        Me.LnkLuuThongTin2.Text = "Lưu thông tin"
        Me.ToolTip1.SetToolTip(Me.LnkLuuThongTin2, "Ctrl + S")
        '
        'txtChonBan
        '
        Me.txtChonBan.aaAcceptNextControl = False
        Me.txtChonBan.aaAutoFilter = True
        Me.txtChonBan.aaBorderLine = False
        Me.txtChonBan.aaColWidth = 120
        Me.txtChonBan.aaDisplayValue = "Code-Name"
        Me.txtChonBan.aaFont = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtChonBan.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtChonBan.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtChonBan.aaLabel = "Bàn"
        Me.txtChonBan.aaLabelWidth = 40
        Me.txtChonBan.aaListColWidth = "250,80,80,80"
        Me.txtChonBan.aaNameWidth = 250
        Me.txtChonBan.aaSelectAllFocus = True
        Me.txtChonBan.aaText = ""
        Me.txtChonBan.aaTopSelect = 10
        Me.txtChonBan.aaValueCode = ""
        Me.txtChonBan.aaValueName = ""
        Me.txtChonBan.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtChonBan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtChonBan.Location = New System.Drawing.Point(6, 18)
        Me.txtChonBan.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtChonBan.Name = "txtChonBan"
        Me.txtChonBan.Size = New System.Drawing.Size(296, 25)
        Me.txtChonBan.TabIndex = 2
        Me.txtChonBan.Tag = "N"
        Me.ToolTip1.SetToolTip(Me.txtChonBan, "Nhập mã hoặc tên thực đơn(món) để chọn")
        '
        'txtDishID
        '
        Me.txtDishID.aaAcceptNextControl = True
        Me.txtDishID.aaAutoFilter = True
        Me.txtDishID.aaBorderLine = False
        Me.txtDishID.aaColWidth = 120
        Me.txtDishID.aaDisplayValue = "Code-Name"
        Me.txtDishID.aaFont = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDishID.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDishID.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtDishID.aaLabel = "Món"
        Me.txtDishID.aaLabelWidth = 40
        Me.txtDishID.aaListColWidth = "250,80,80,80"
        Me.txtDishID.aaNameWidth = 250
        Me.txtDishID.aaSelectAllFocus = True
        Me.txtDishID.aaText = ""
        Me.txtDishID.aaTopSelect = 10
        Me.txtDishID.aaValueCode = ""
        Me.txtDishID.aaValueName = ""
        Me.txtDishID.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtDishID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDishID.Location = New System.Drawing.Point(6, 47)
        Me.txtDishID.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDishID.Name = "txtDishID"
        Me.txtDishID.Size = New System.Drawing.Size(222, 25)
        Me.txtDishID.TabIndex = 0
        Me.txtDishID.Tag = "N"
        Me.ToolTip1.SetToolTip(Me.txtDishID, "Nhập mã hoặc tên thực đơn(món) để chọn")
        '
        'txtQty
        '
        Me.txtQty.aaAcceptNextControl = False
        Me.txtQty.aaBorderLine = False
        Me.txtQty.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtQty.aaCustomFormat = "##,##0.########"
        Me.txtQty.aaDecimalPoint = False
        Me.txtQty.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQty.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQty.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtQty.aaFormatThousands = False
        Me.txtQty.aaLabel = "SL"
        Me.txtQty.aaLabelSize = 10
        Me.txtQty.aaLabelWidth = 30
        Me.txtQty.aaMultiline = False
        Me.txtQty.aaOnlyNumber = True
        Me.txtQty.aaReadOnly = False
        Me.txtQty.aaSelectAllFocus = True
        Me.txtQty.aaText = "1"
        Me.txtQty.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtQty.aaVisibleText = True
        Me.txtQty.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtQty.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQty.Location = New System.Drawing.Point(230, 47)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(72, 24)
        Me.txtQty.TabIndex = 1
        Me.txtQty.Tag = "N"
        Me.ToolTip1.SetToolTip(Me.txtQty, "Nhập số lượng -> Enter để chọn món")
        '
        'gTable
        '
        Me.gTable.aaColNotNull = ""
        Me.gTable.aaCopy = False
        Me.gTable.aaPaste = False
        Me.gTable.AllowEditing = False
        Me.gTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gTable.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.gTable.ColumnInfo = resources.GetString("gTable.ColumnInfo")
        Me.gTable.DragMode = C1.Win.C1FlexGrid.DragModeEnum.AutomaticCopy
        Me.gTable.ExtendLastCol = True
        Me.gTable.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.gTable.Location = New System.Drawing.Point(4, 89)
        Me.gTable.Name = "gTable"
        Me.gTable.Rows.Count = 1
        Me.gTable.Rows.DefaultSize = 20
        Me.gTable.Rows.Fixed = 0
        Me.gTable.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.gTable.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.gTable.Size = New System.Drawing.Size(243, 576)
        Me.gTable.StyleInfo = resources.GetString("gTable.StyleInfo")
        Me.gTable.TabIndex = 172
        Me.ToolTip1.SetToolTip(Me.gTable, "Nhấp chuột vào bàn để chọn")
        '
        'gDish
        '
        Me.gDish.aaColNotNull = ""
        Me.gDish.aaCopy = False
        Me.gDish.aaPaste = False
        Me.gDish.AllowEditing = False
        Me.gDish.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gDish.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.gDish.ColumnInfo = resources.GetString("gDish.ColumnInfo")
        Me.gDish.DragMode = C1.Win.C1FlexGrid.DragModeEnum.AutomaticCopy
        Me.gDish.ExtendLastCol = True
        Me.gDish.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gDish.Location = New System.Drawing.Point(249, 108)
        Me.gDish.Name = "gDish"
        Me.gDish.Rows.DefaultSize = 18
        Me.gDish.Rows.Fixed = 0
        Me.gDish.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gDish.Size = New System.Drawing.Size(315, 557)
        Me.gDish.StyleInfo = resources.GetString("gDish.StyleInfo")
        Me.gDish.TabIndex = 174
        Me.ToolTip1.SetToolTip(Me.gDish, "Nhấp đôi chuột vào thực đơn(menu) để chọn")
        '
        'gItem
        '
        Me.gItem.aaColNotNull = ""
        Me.gItem.aaCopy = False
        Me.gItem.aaPaste = False
        Me.gItem.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gItem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gItem.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.gItem.ColumnInfo = resources.GetString("gItem.ColumnInfo")
        Me.gItem.DragMode = C1.Win.C1FlexGrid.DragModeEnum.AutomaticCopy
        Me.gItem.ExtendLastCol = True
        Me.gItem.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gItem.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.gItem.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.gItem.Location = New System.Drawing.Point(571, 180)
        Me.gItem.Name = "gItem"
        Me.gItem.Rows.Count = 2
        Me.gItem.Rows.DefaultSize = 19
        Me.gItem.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gItem.Size = New System.Drawing.Size(431, 300)
        Me.gItem.StyleInfo = resources.GetString("gItem.StyleInfo")
        Me.gItem.TabIndex = 177
        Me.ToolTip1.SetToolTip(Me.gItem, "Nhấp đôi chuột phải vào thực đơn(menu) đã chọn để trả lại món")
        '
        'pnlTaoMon
        '
        Me.pnlTaoMon.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.pnlTaoMon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTaoMon.Controls.Add(Me.cboNhomHang)
        Me.pnlTaoMon.Controls.Add(Me.chkTinhTonKho)
        Me.pnlTaoMon.Controls.Add(Me.chkSuDung)
        Me.pnlTaoMon.Controls.Add(Me.Label33)
        Me.pnlTaoMon.Controls.Add(Me.dtpNgayTao)
        Me.pnlTaoMon.Controls.Add(Me.cboCachTinhGiaVon)
        Me.pnlTaoMon.Controls.Add(Me.txtDVT)
        Me.pnlTaoMon.Controls.Add(Me.txtMaHang2)
        Me.pnlTaoMon.Controls.Add(Me.Label34)
        Me.pnlTaoMon.Controls.Add(Me.txtTenHang_V)
        Me.pnlTaoMon.Controls.Add(Me.txtTenHang_E)
        Me.pnlTaoMon.Controls.Add(Me.txtMaHang)
        Me.pnlTaoMon.Controls.Add(Me.radNVT)
        Me.pnlTaoMon.Controls.Add(Me.radHangHoa)
        Me.pnlTaoMon.Controls.Add(Me.radThanhPham)
        Me.pnlTaoMon.Controls.Add(Me.gPrice)
        Me.pnlTaoMon.Controls.Add(Me.Label25)
        Me.pnlTaoMon.Controls.Add(Me.LinkLabel4)
        Me.pnlTaoMon.Controls.Add(Me.lnkTaoMon)
        Me.pnlTaoMon.Location = New System.Drawing.Point(8, 110)
        Me.pnlTaoMon.Name = "pnlTaoMon"
        Me.pnlTaoMon.Size = New System.Drawing.Size(437, 333)
        Me.pnlTaoMon.TabIndex = 171
        Me.pnlTaoMon.Tag = "S,L"
        Me.pnlTaoMon.Visible = False
        '
        'cboNhomHang
        '
        Me.cboNhomHang.aaAcceptNextControl = True
        Me.cboNhomHang.aaBorderLine = False
        Me.cboNhomHang.aaCodeWidth = 140
        Me.cboNhomHang.aaField3 = ""
        Me.cboNhomHang.aaField4 = ""
        Me.cboNhomHang.aaField5 = ""
        Me.cboNhomHang.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboNhomHang.aaLabel = "Nhóm hàng"
        Me.cboNhomHang.aaLabelWidth = 120
        Me.cboNhomHang.aaListColWidth = "100,100,100,100"
        Me.cboNhomHang.aaMaxDropDownItems = 6
        Me.cboNhomHang.aaSelectIndex = -1
        Me.cboNhomHang.aaValueCode = ""
        Me.cboNhomHang.aaValueName = ""
        Me.cboNhomHang.aaVisibleAddNew = False
        Me.cboNhomHang.aaVisibleText = True
        Me.cboNhomHang.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboNhomHang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNhomHang.Location = New System.Drawing.Point(8, 139)
        Me.cboNhomHang.Name = "cboNhomHang"
        Me.cboNhomHang.Size = New System.Drawing.Size(417, 24)
        Me.cboNhomHang.TabIndex = 97
        Me.cboNhomHang.Tag = "N"
        '
        'chkTinhTonKho
        '
        Me.chkTinhTonKho.aaAcceptNextControl = True
        Me.chkTinhTonKho.aaChecked = True
        Me.chkTinhTonKho.aaEnterNextControl = True
        Me.chkTinhTonKho.aaLabel = "Theo dõi tồn kho"
        Me.chkTinhTonKho.AutoSize = True
        Me.chkTinhTonKho.Checked = True
        Me.chkTinhTonKho.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTinhTonKho.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTinhTonKho.Location = New System.Drawing.Point(129, 195)
        Me.chkTinhTonKho.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTinhTonKho.Name = "chkTinhTonKho"
        Me.chkTinhTonKho.Size = New System.Drawing.Size(127, 20)
        Me.chkTinhTonKho.TabIndex = 99
        Me.chkTinhTonKho.Tag = "N"
        Me.chkTinhTonKho.Text = "Theo dõi tồn kho"
        Me.chkTinhTonKho.UseVisualStyleBackColor = True
        '
        'chkSuDung
        '
        Me.chkSuDung.aaAcceptNextControl = True
        Me.chkSuDung.aaChecked = True
        Me.chkSuDung.aaEnterNextControl = True
        Me.chkSuDung.aaLabel = "Có sử dụng"
        Me.chkSuDung.AutoSize = True
        Me.chkSuDung.Checked = True
        Me.chkSuDung.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSuDung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSuDung.Location = New System.Drawing.Point(282, 195)
        Me.chkSuDung.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSuDung.Name = "chkSuDung"
        Me.chkSuDung.Size = New System.Drawing.Size(94, 20)
        Me.chkSuDung.TabIndex = 100
        Me.chkSuDung.Tag = "N"
        Me.chkSuDung.Text = "Có sử dụng"
        Me.chkSuDung.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.ForeColor = System.Drawing.Color.Red
        Me.Label33.Location = New System.Drawing.Point(277, 120)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(13, 16)
        Me.Label33.TabIndex = 102
        Me.Label33.Tag = "s,l"
        Me.Label33.Text = "*"
        '
        'dtpNgayTao
        '
        Me.dtpNgayTao.aaAcceptNextControl = True
        Me.dtpNgayTao.aaBorderLine = False
        Me.dtpNgayTao.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpNgayTao.aaLabel = "Ngày tạo"
        Me.dtpNgayTao.aaLabelWidth = 120
        Me.dtpNgayTao.aaSeSelectionRange = New System.Windows.Forms.SelectionRange(New Date(2011, 10, 3, 0, 0, 0, 0), New Date(2011, 10, 3, 0, 0, 0, 0))
        Me.dtpNgayTao.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpNgayTao.aaVisibleText = True
        Me.dtpNgayTao.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpNgayTao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNgayTao.Location = New System.Drawing.Point(209, 231)
        Me.dtpNgayTao.Name = "dtpNgayTao"
        Me.dtpNgayTao.Size = New System.Drawing.Size(187, 24)
        Me.dtpNgayTao.TabIndex = 101
        Me.dtpNgayTao.Tag = "N"
        Me.dtpNgayTao.Visible = False
        '
        'cboCachTinhGiaVon
        '
        Me.cboCachTinhGiaVon.aaAcceptNextControl = True
        Me.cboCachTinhGiaVon.aaBorderLine = False
        Me.cboCachTinhGiaVon.aaCodeWidth = 70
        Me.cboCachTinhGiaVon.aaField3 = ""
        Me.cboCachTinhGiaVon.aaField4 = ""
        Me.cboCachTinhGiaVon.aaField5 = ""
        Me.cboCachTinhGiaVon.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboCachTinhGiaVon.aaLabel = "Cách tính giá vốn"
        Me.cboCachTinhGiaVon.aaLabelWidth = 120
        Me.cboCachTinhGiaVon.aaListColWidth = "100,100,100,100"
        Me.cboCachTinhGiaVon.aaMaxDropDownItems = 3
        Me.cboCachTinhGiaVon.aaSelectIndex = -1
        Me.cboCachTinhGiaVon.aaValueCode = ""
        Me.cboCachTinhGiaVon.aaValueName = ""
        Me.cboCachTinhGiaVon.aaVisibleAddNew = False
        Me.cboCachTinhGiaVon.aaVisibleText = True
        Me.cboCachTinhGiaVon.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboCachTinhGiaVon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCachTinhGiaVon.Location = New System.Drawing.Point(8, 162)
        Me.cboCachTinhGiaVon.Name = "cboCachTinhGiaVon"
        Me.cboCachTinhGiaVon.Size = New System.Drawing.Size(417, 24)
        Me.cboCachTinhGiaVon.TabIndex = 98
        Me.cboCachTinhGiaVon.Tag = "N"
        '
        'txtDVT
        '
        Me.txtDVT.aaAcceptNextControl = True
        Me.txtDVT.aaBorderLine = False
        Me.txtDVT.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtDVT.aaCustomFormat = "##,##0.########"
        Me.txtDVT.aaDecimalPoint = False
        Me.txtDVT.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtDVT.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDVT.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtDVT.aaFormatThousands = False
        Me.txtDVT.aaLabel = "Đơn vị tính"
        Me.txtDVT.aaLabelSize = 10
        Me.txtDVT.aaLabelWidth = 120
        Me.txtDVT.aaMultiline = False
        Me.txtDVT.aaOnlyNumber = False
        Me.txtDVT.aaReadOnly = False
        Me.txtDVT.aaSelectAllFocus = True
        Me.txtDVT.aaText = ""
        Me.txtDVT.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDVT.aaVisibleText = True
        Me.txtDVT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub

End Class
