Partial Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlTaoMon As System.Windows.Forms.Panel
    Friend WithEvents gPrice As sg_Controls.sg_Grid
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel4 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkTaoMon As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlMoRong As System.Windows.Forms.Panel
    Friend WithEvents cboLoaiThanhToan As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtTrangThai As sg_Controls.sg_TextBox
    Friend WithEvents txtID2 As sg_Controls.sg_TextBox
    Friend WithEvents chkSTTienPVu As System.Windows.Forms.CheckBox
    Friend WithEvents chkSTTien As System.Windows.Forms.CheckBox
    Friend WithEvents cboMaKH As sg_Controls.sg_ComboTwoCol
    Friend WithEvents dtpNgayLap As sg_Controls.sg_DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkLuuThongTin As System.Windows.Forms.LinkLabel
    Friend WithEvents txtID1 As sg_Controls.sg_TextBox
    Friend WithEvents txtGhiChu As sg_Controls.sg_TextBox
    Friend WithEvents txtTamUng As sg_Controls.sg_TextBox
    Friend WithEvents txtPhiPhucVu As sg_Controls.sg_TextBox
    Friend WithEvents cboMaNVLap As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboNVPVu As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtTienPhiPhucVu As sg_Controls.sg_TextBox
    Friend WithEvents gTable As sg_Controls.sg_Grid
    Friend WithEvents pnlTraMon As System.Windows.Forms.Panel
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents gReturn As sg_Controls.sg_Grid
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents txtTongTien As sg_Controls.sg_TextBox
    Friend WithEvents txtTienHang As sg_Controls.sg_TextBox
    Friend WithEvents cboThueSuat As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtCK As sg_Controls.sg_TextBox
    Friend WithEvents txtTienCK As sg_Controls.sg_TextBox
    Friend WithEvents txtTienThue As sg_Controls.sg_TextBox
    Friend WithEvents txtMaKV As sg_Controls.sg_TextBox
    Friend WithEvents gDish As sg_Controls.sg_Grid
    Friend WithEvents gItem As sg_Controls.sg_Grid
    Friend WithEvents btnChoTraMon As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtDishID As sg_Controls.sg_AutoComplateTextBox
End Class
