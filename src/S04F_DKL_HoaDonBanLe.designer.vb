<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class S04F_DKL_HoaDonBanLe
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
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(S04F_DKL_HoaDonBanLe))
        Me.btnNhan = New System.Windows.Forms.Button
        Me.btnBoQua = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.dtpDenNgay = New sg_Controls.sg_DateTimePicker
        Me.dtpTuNgay = New sg_Controls.sg_DateTimePicker
        Me.cboMaNVKD = New sg_Controls.sg_ComboTwoCol
        Me.cboMaNVLap = New sg_Controls.sg_ComboTwoCol
        Me.txtSoSerial = New sg_Controls.sg_TextBox
        Me.txtSoHoaDon = New sg_Controls.sg_TextBox
        Me.txtSoPhieu = New sg_Controls.sg_TextBox
        Me.txtMaHang = New sg_Controls.sg_TextBox
        Me.cboKhoHang = New sg_Controls.sg_ComboTwoCol
        Me.txtDienThoai = New sg_Controls.sg_TextBox
        Me.txtTenKH = New sg_Controls.sg_TextBox
        Me.cboMaKH = New sg_Controls.sg_ComboTwoCol
        Me.SuspendLayout()
        '
        'btnF1
        '
        Me.btnF1.Location = New System.Drawing.Point(397, -1)
        Me.btnF1.TabIndex = 15
        '
        'btnF11
        '
        Me.btnF11.Location = New System.Drawing.Point(375, -1)
        Me.btnF11.TabIndex = 16
        '
        'btnESC
        '
        Me.btnESC.Location = New System.Drawing.Point(343, 320)
        Me.btnESC.Size = New System.Drawing.Size(65, 25)
        Me.btnESC.TabIndex = 14
        Me.btnESC.Visible = False
        '
        'btnNhan
        '
        Me.btnNhan.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNhan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNhan.Image = CType(resources.GetObject("btnNhan.Image"), System.Drawing.Image)
        Me.btnNhan.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNhan.Location = New System.Drawing.Point(13, 320)
        Me.btnNhan.Margin = New System.Windows.Forms.Padding(4)
        Me.btnNhan.Name = "btnNhan"
        Me.btnNhan.Size = New System.Drawing.Size(64, 25)
        Me.btnNhan.TabIndex = 12
        Me.btnNhan.Tag = "s"
        Me.btnNhan.Text = "Nhận"
        Me.btnNhan.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnNhan, "Ctrl+N")
        Me.btnNhan.UseVisualStyleBackColor = True
        '
        'btnBoQua
        '
        Me.btnBoQua.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnBoQua.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBoQua.Image = CType(resources.GetObject("btnBoQua.Image"), System.Drawing.Image)
        Me.btnBoQua.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBoQua.Location = New System.Drawing.Point(78, 320)
        Me.btnBoQua.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBoQua.Name = "btnBoQua"
        Me.btnBoQua.Size = New System.Drawing.Size(64, 25)
        Me.btnBoQua.TabIndex = 13
        Me.btnBoQua.Tag = "s"
        Me.btnBoQua.Text = "Bỏ qua"
        Me.btnBoQua.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnBoQua, "Esc")
        Me.btnBoQua.UseVisualStyleBackColor = True
        '
        'dtpDenNgay
        '
        Me.dtpDenNgay.aaAcceptNextControl = True
        Me.dtpDenNgay.aaBorderLine = False
        Me.dtpDenNgay.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpDenNgay.aaLabel = "Đến ngày"
        Me.dtpDenNgay.aaLabelWidth = 100
        Me.dtpDenNgay.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpDenNgay.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpDenNgay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDenNgay.Location = New System.Drawing.Point(13, 37)
        Me.dtpDenNgay.Name = "dtpDenNgay"
        Me.dtpDenNgay.Size = New System.Drawing.Size(207, 24)
        Me.dtpDenNgay.TabIndex = 1
        '
        'dtpTuNgay
        '
        Me.dtpTuNgay.aaAcceptNextControl = True
        Me.dtpTuNgay.aaBorderLine = False
        Me.dtpTuNgay.aaForeColorLabel = System.Drawing.Color.Black
        Me.dtpTuNgay.aaLabel = "Từ ngày"
        Me.dtpTuNgay.aaLabelWidth = 100
        Me.dtpTuNgay.aaValue = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpTuNgay.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.dtpTuNgay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpTuNgay.Location = New System.Drawing.Point(13, 14)
        Me.dtpTuNgay.Name = "dtpTuNgay"
        Me.dtpTuNgay.Size = New System.Drawing.Size(207, 24)
        Me.dtpTuNgay.TabIndex = 0
        '
        'cboMaNVKD
        '
        Me.cboMaNVKD.aaAcceptNextControl = True
        Me.cboMaNVKD.aaBorderLine = False
        Me.cboMaNVKD.aaCodeWidth = 100
        Me.cboMaNVKD.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaNVKD.aaLabel = "NV kinh doanh"
        Me.cboMaNVKD.aaLabelWidth = 100
        Me.cboMaNVKD.aaMaxDropDownItems = 5
        Me.cboMaNVKD.aaSelectIndex = -1
        Me.cboMaNVKD.aaValueCode = ""
        Me.cboMaNVKD.aaValueName = ""
        Me.cboMaNVKD.aaVisibleAddNew = False
        Me.cboMaNVKD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaNVKD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaNVKD.Location = New System.Drawing.Point(13, 175)
        Me.cboMaNVKD.Name = "cboMaNVKD"
        Me.cboMaNVKD.Size = New System.Drawing.Size(387, 24)
        Me.cboMaNVKD.TabIndex = 7
        '
        'cboMaNVLap
        '
        Me.cboMaNVLap.aaAcceptNextControl = True
        Me.cboMaNVLap.aaBorderLine = False
        Me.cboMaNVLap.aaCodeWidth = 100
        Me.cboMaNVLap.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaNVLap.aaLabel = "NV lập phiếu"
        Me.cboMaNVLap.aaLabelWidth = 100
        Me.cboMaNVLap.aaMaxDropDownItems = 6
        Me.cboMaNVLap.aaSelectIndex = -1
        Me.cboMaNVLap.aaValueCode = ""
        Me.cboMaNVLap.aaValueName = ""
        Me.cboMaNVLap.aaVisibleAddNew = False
        Me.cboMaNVLap.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaNVLap.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaNVLap.Location = New System.Drawing.Point(13, 152)
        Me.cboMaNVLap.Name = "cboMaNVLap"
        Me.cboMaNVLap.Size = New System.Drawing.Size(387, 24)
        Me.cboMaNVLap.TabIndex = 6
        '
        'txtSoSerial
        '
        Me.txtSoSerial.aaAcceptNextControl = True
        Me.txtSoSerial.aaBorderLine = False
        Me.txtSoSerial.aaCustomFormat = "##,##0.########"
        Me.txtSoSerial.aaDecimalPoint = False
        Me.txtSoSerial.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtSoSerial.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSoSerial.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtSoSerial.aaFormatThousands = False
        Me.txtSoSerial.aaLabel = "Số serial"
        Me.txtSoSerial.aaLabelSize = 10
        Me.txtSoSerial.aaLabelWidth = 100
        Me.txtSoSerial.aaMultiline = False
        Me.txtSoSerial.aaOnlyNumber = False
        Me.txtSoSerial.aaReadOnly = False
        Me.txtSoSerial.aaSelectAllFocus = True
        Me.txtSoSerial.aaText = ""
        Me.txtSoSerial.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSoSerial.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtSoSerial.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSoSerial.Location = New System.Drawing.Point(13, 60)
        Me.txtSoSerial.Name = "txtSoSerial"
        Me.txtSoSerial.Size = New System.Drawing.Size(387, 24)
        Me.txtSoSerial.TabIndex = 2
        '
        'txtSoHoaDon
        '
        Me.txtSoHoaDon.aaAcceptNextControl = True
        Me.txtSoHoaDon.aaBorderLine = False
        Me.txtSoHoaDon.aaCustomFormat = "##,##0.########"
        Me.txtSoHoaDon.aaDecimalPoint = False
        Me.txtSoHoaDon.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtSoHoaDon.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSoHoaDon.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtSoHoaDon.aaFormatThousands = False
        Me.txtSoHoaDon.aaLabel = "Số hóa đơn"
        Me.txtSoHoaDon.aaLabelSize = 10
        Me.txtSoHoaDon.aaLabelWidth = 100
        Me.txtSoHoaDon.aaMultiline = False
        Me.txtSoHoaDon.aaOnlyNumber = False
        Me.txtSoHoaDon.aaReadOnly = False
        Me.txtSoHoaDon.aaSelectAllFocus = True
        Me.txtSoHoaDon.aaText = ""
        Me.txtSoHoaDon.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSoHoaDon.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtSoHoaDon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSoHoaDon.Location = New System.Drawing.Point(13, 83)
        Me.txtSoHoaDon.Name = "txtSoHoaDon"
        Me.txtSoHoaDon.Size = New System.Drawing.Size(387, 24)
        Me.txtSoHoaDon.TabIndex = 3
        '
        'txtSoPhieu
        '
        Me.txtSoPhieu.aaAcceptNextControl = True
        Me.txtSoPhieu.aaBorderLine = False
        Me.txtSoPhieu.aaCustomFormat = "##,##0.########"
        Me.txtSoPhieu.aaDecimalPoint = False
        Me.txtSoPhieu.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtSoPhieu.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSoPhieu.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtSoPhieu.aaFormatThousands = False
        Me.txtSoPhieu.aaLabel = "Số phiếu"
        Me.txtSoPhieu.aaLabelSize = 10
        Me.txtSoPhieu.aaLabelWidth = 100
        Me.txtSoPhieu.aaMultiline = False
        Me.txtSoPhieu.aaOnlyNumber = False
        Me.txtSoPhieu.aaReadOnly = False
        Me.txtSoPhieu.aaSelectAllFocus = True
        Me.txtSoPhieu.aaText = ""
        Me.txtSoPhieu.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSoPhieu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtSoPhieu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSoPhieu.Location = New System.Drawing.Point(13, 106)
        Me.txtSoPhieu.Name = "txtSoPhieu"
        Me.txtSoPhieu.Size = New System.Drawing.Size(387, 24)
        Me.txtSoPhieu.TabIndex = 4
        '
        'txtMaHang
        '
        Me.txtMaHang.aaAcceptNextControl = True
        Me.txtMaHang.aaBorderLine = False
        Me.txtMaHang.aaCustomFormat = "##,##0.########"
        Me.txtMaHang.aaDecimalPoint = False
        Me.txtMaHang.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtMaHang.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaHang.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtMaHang.aaFormatThousands = False
        Me.txtMaHang.aaLabel = "Mã hàng"
        Me.txtMaHang.aaLabelSize = 10
        Me.txtMaHang.aaLabelWidth = 100
        Me.txtMaHang.aaMultiline = False
        Me.txtMaHang.aaOnlyNumber = False
        Me.txtMaHang.aaReadOnly = False
        Me.txtMaHang.aaSelectAllFocus = True
        Me.txtMaHang.aaText = ""
        Me.txtMaHang.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtMaHang.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtMaHang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaHang.Location = New System.Drawing.Point(13, 221)
        Me.txtMaHang.Name = "txtMaHang"
        Me.txtMaHang.Size = New System.Drawing.Size(387, 24)
        Me.txtMaHang.TabIndex = 9
        '
        'cboKhoHang
        '
        Me.cboKhoHang.aaAcceptNextControl = True
        Me.cboKhoHang.aaBorderLine = False
        Me.cboKhoHang.aaCodeWidth = 100
        Me.cboKhoHang.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboKhoHang.aaLabel = "Kho hàng"
        Me.cboKhoHang.aaLabelWidth = 100
        Me.cboKhoHang.aaMaxDropDownItems = 4
        Me.cboKhoHang.aaSelectIndex = -1
        Me.cboKhoHang.aaValueCode = ""
        Me.cboKhoHang.aaValueName = ""
        Me.cboKhoHang.aaVisibleAddNew = False
        Me.cboKhoHang.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboKhoHang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKhoHang.Location = New System.Drawing.Point(13, 198)
        Me.cboKhoHang.Name = "cboKhoHang"
        Me.cboKhoHang.Size = New System.Drawing.Size(387, 24)
        Me.cboKhoHang.TabIndex = 8
        '
        'txtDienThoai
        '
        Me.txtDienThoai.aaAcceptNextControl = True
        Me.txtDienThoai.aaBorderLine = False
        Me.txtDienThoai.aaCustomFormat = "##,##0.########"
        Me.txtDienThoai.aaDecimalPoint = False
        Me.txtDienThoai.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtDienThoai.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDienThoai.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtDienThoai.aaFormatThousands = False
        Me.txtDienThoai.aaLabel = "Điện thoại"
        Me.txtDienThoai.aaLabelSize = 10
        Me.txtDienThoai.aaLabelWidth = 100
        Me.txtDienThoai.aaMultiline = False
        Me.txtDienThoai.aaOnlyNumber = False
        Me.txtDienThoai.aaReadOnly = False
        Me.txtDienThoai.aaSelectAllFocus = True
        Me.txtDienThoai.aaText = ""
        Me.txtDienThoai.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDienThoai.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtDienThoai.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDienThoai.Location = New System.Drawing.Point(13, 244)
        Me.txtDienThoai.Name = "txtDienThoai"
        Me.txtDienThoai.Size = New System.Drawing.Size(387, 24)
        Me.txtDienThoai.TabIndex = 10
        '
        'txtTenKH
        '
        Me.txtTenKH.aaAcceptNextControl = True
        Me.txtTenKH.aaBorderLine = False
        Me.txtTenKH.aaCustomFormat = "##,##0.########"
        Me.txtTenKH.aaDecimalPoint = False
        Me.txtTenKH.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtTenKH.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTenKH.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtTenKH.aaFormatThousands = False
        Me.txtTenKH.aaLabel = "Tên KH"
        Me.txtTenKH.aaLabelSize = 10
        Me.txtTenKH.aaLabelWidth = 100
        Me.txtTenKH.aaMultiline = False
        Me.txtTenKH.aaOnlyNumber = False
        Me.txtTenKH.aaReadOnly = False
        Me.txtTenKH.aaSelectAllFocus = True
        Me.txtTenKH.aaText = ""
        Me.txtTenKH.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtTenKH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtTenKH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTenKH.Location = New System.Drawing.Point(13, 267)
        Me.txtTenKH.Name = "txtTenKH"
        Me.txtTenKH.Size = New System.Drawing.Size(387, 24)
        Me.txtTenKH.TabIndex = 11
        '
        'cboMaKH
        '
        Me.cboMaKH.aaAcceptNextControl = True
        Me.cboMaKH.aaBorderLine = False
        Me.cboMaKH.aaCodeWidth = 100
        Me.cboMaKH.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaKH.aaLabel = "Khách hàng"
        Me.cboMaKH.aaLabelWidth = 100
        Me.cboMaKH.aaMaxDropDownItems = 6
        Me.cboMaKH.aaSelectIndex = -1
        Me.cboMaKH.aaValueCode = ""
        Me.cboMaKH.aaValueName = ""
        Me.cboMaKH.aaVisibleAddNew = False
        Me.cboMaKH.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaKH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaKH.Location = New System.Drawing.Point(13, 129)
        Me.cboMaKH.Name = "cboMaKH"
        Me.cboMaKH.Size = New System.Drawing.Size(387, 24)
        Me.cboMaKH.TabIndex = 5
        '
        'S04F_DKL_HoaDonBanLe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(421, 353)
        Me.ControlBox = False
        Me.Controls.Add(Me.cboMaKH)
        Me.Controls.Add(Me.txtTenKH)
        Me.Controls.Add(Me.txtDienThoai)
        Me.Controls.Add(Me.cboKhoHang)
        Me.Controls.Add(Me.txtMaHang)
        Me.Controls.Add(Me.txtSoPhieu)
        Me.Controls.Add(Me.txtSoHoaDon)
        Me.Controls.Add(Me.txtSoSerial)
        Me.Controls.Add(Me.cboMaNVKD)
        Me.Controls.Add(Me.cboMaNVLap)
        Me.Controls.Add(Me.dtpDenNgay)
        Me.Controls.Add(Me.dtpTuNgay)
        Me.Controls.Add(Me.btnBoQua)
        Me.Controls.Add(Me.btnNhan)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "S04F_DKL_HoaDonBanLe"
        Me.Text = "DIEU KIEN LOC HOA DON BAN LE"
        Me.Controls.SetChildIndex(Me.btnF1, 0)
        Me.Controls.SetChildIndex(Me.btnF11, 0)
        Me.Controls.SetChildIndex(Me.btnESC, 0)
        Me.Controls.SetChildIndex(Me.btnNhan, 0)
        Me.Controls.SetChildIndex(Me.btnBoQua, 0)
        Me.Controls.SetChildIndex(Me.dtpTuNgay, 0)
        Me.Controls.SetChildIndex(Me.dtpDenNgay, 0)
        Me.Controls.SetChildIndex(Me.cboMaNVLap, 0)
        Me.Controls.SetChildIndex(Me.cboMaNVKD, 0)
        Me.Controls.SetChildIndex(Me.txtSoSerial, 0)
        Me.Controls.SetChildIndex(Me.txtSoHoaDon, 0)
        Me.Controls.SetChildIndex(Me.txtSoPhieu, 0)
        Me.Controls.SetChildIndex(Me.txtMaHang, 0)
        Me.Controls.SetChildIndex(Me.cboKhoHang, 0)
        Me.Controls.SetChildIndex(Me.txtDienThoai, 0)
        Me.Controls.SetChildIndex(Me.txtTenKH, 0)
        Me.Controls.SetChildIndex(Me.cboMaKH, 0)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents btnNhan As System.Windows.Forms.Button
    Public WithEvents btnBoQua As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents dtpDenNgay As sg_Controls.sg_DateTimePicker
    Friend WithEvents dtpTuNgay As sg_Controls.sg_DateTimePicker
    Friend WithEvents cboMaNVKD As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboMaNVLap As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtSoSerial As sg_Controls.sg_TextBox
    Friend WithEvents txtSoHoaDon As sg_Controls.sg_TextBox
    Friend WithEvents txtSoPhieu As sg_Controls.sg_TextBox
    Friend WithEvents txtMaHang As sg_Controls.sg_TextBox
    Friend WithEvents cboKhoHang As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtDienThoai As sg_Controls.sg_TextBox
    Friend WithEvents txtTenKH As sg_Controls.sg_TextBox
    Friend WithEvents cboMaKH As sg_Controls.sg_ComboTwoCol
End Class
