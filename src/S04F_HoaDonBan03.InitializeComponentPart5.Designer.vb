Partial Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.Label46.ForeColor = System.Drawing.Color.Blue
        Me.Label46.Location = New System.Drawing.Point(3, 5)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(117, 16)
        Me.Label46.TabIndex = 14
        Me.Label46.Tag = "s"
        Me.Label46.Text = "Thông tin thẻ Vip"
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
        Me.txtMaBan.aaLabelWidth = 35
        Me.txtMaBan.aaMultiline = False
        Me.txtMaBan.aaOnlyNumber = False
        Me.txtMaBan.aaReadOnly = True
        Me.txtMaBan.aaSelectAllFocus = True
        Me.txtMaBan.aaText = ""
        Me.txtMaBan.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtMaBan.aaVisibleText = True
        Me.txtMaBan.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtMaBan.BackColor = System.Drawing.Color.Transparent
        Me.txtMaBan.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaBan.ForeColor = System.Drawing.Color.Black
        Me.txtMaBan.Location = New System.Drawing.Point(831, 116)
        Me.txtMaBan.Name = "txtMaBan"
        Me.txtMaBan.Size = New System.Drawing.Size(79, 10)
        Me.txtMaBan.TabIndex = 186
        Me.txtMaBan.Visible = False
        '
        'txtAreaName
        '
        Me.txtAreaName.aaAcceptNextControl = True
        Me.txtAreaName.aaBorderLine = True
        Me.txtAreaName.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtAreaName.aaCustomFormat = "##,##0.########"
        Me.txtAreaName.aaDecimalPoint = False
        Me.txtAreaName.aaFontText = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAreaName.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAreaName.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtAreaName.aaFormatThousands = False
        Me.txtAreaName.aaLabel = "Khu vực"
        Me.txtAreaName.aaLabelSize = 10
        Me.txtAreaName.aaLabelWidth = 0
        Me.txtAreaName.aaMultiline = False
        Me.txtAreaName.aaOnlyNumber = False
        Me.txtAreaName.aaReadOnly = True
        Me.txtAreaName.aaSelectAllFocus = True
        Me.txtAreaName.aaText = ""
        Me.txtAreaName.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtAreaName.aaVisibleText = True
        Me.txtAreaName.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtAreaName.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAreaName.Location = New System.Drawing.Point(741, 116)
        Me.txtAreaName.Name = "txtAreaName"
        Me.txtAreaName.Size = New System.Drawing.Size(69, 10)
        Me.txtAreaName.TabIndex = 188
        Me.txtAreaName.Tag = "N"
        Me.txtAreaName.Visible = False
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
        Me.txtMaKV.aaLabelWidth = 70
        Me.txtMaKV.aaMultiline = False
        Me.txtMaKV.aaOnlyNumber = False
        Me.txtMaKV.aaReadOnly = True
        Me.txtMaKV.aaSelectAllFocus = True
        Me.txtMaKV.aaText = ""
        Me.txtMaKV.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtMaKV.aaVisibleText = True
        Me.txtMaKV.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtMaKV.BackColor = System.Drawing.Color.Transparent
        Me.txtMaKV.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaKV.ForeColor = System.Drawing.Color.Black
        Me.txtMaKV.Location = New System.Drawing.Point(649, 237)
        Me.txtMaKV.Name = "txtMaKV"
        Me.txtMaKV.Size = New System.Drawing.Size(70, 30)
        Me.txtMaKV.TabIndex = 175
        Me.txtMaKV.Visible = False
        '
        'S04F_HoaDonBan03
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1008, 730)
        Me.Controls.Add(Me.pnlTienGio)
        Me.Controls.Add(Me.pnlTaoMon)
        Me.Controls.Add(Me.pnlTraMon)
        Me.Controls.Add(Me.panTheVip)
        Me.Controls.Add(Me.Label45)
        Me.Controls.Add(Me.btnTheVip)
        Me.Controls.Add(Me.Label44)
        Me.Controls.Add(Me.btnKMai)
        Me.Controls.Add(Me.LnkTachBill)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.pnlSoLuongTra)
        Me.Controls.Add(Me.LnkChoXoaTienGio)
        Me.Controls.Add(Me.LnkChoInLaiPhieu)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.Label42)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.Label40)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.btnHienThiMon)
        Me.Controls.Add(Me.btnGomNhom)
        Me.Controls.Add(Me.lnkTienGio)
        Me.Controls.Add(Me.chkTinhGio)
        Me.Controls.Add(Me.LnkRefresh)
        Me.Controls.Add(Me.btnF8)
        Me.Controls.Add(Me.pnlGopBan)
        Me.Controls.Add(Me.pnlMoRong)
        Me.Controls.Add(Me.btnF4)
        Me.Controls.Add(Me.btnMoRong)
        Me.Controls.Add(Me.btnF9)
        Me.Controls.Add(Me.btnInCheBien)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel9)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.lblDishName)
        Me.Controls.Add(Me.lnkTaoMonNhanh)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtMaBan)
        Me.Controls.Add(Me.txtAreaName)
        Me.Controls.Add(Me.lnkTraMon)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gTable)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.lnkChuyenGopBan)
        Me.Controls.Add(Me.txtMaKV)
        Me.Controls.Add(Me.gDish)
        Me.Controls.Add(Me.gItem)
        Me.Controls.Add(Me.btnChoTraMon)
        Me.Name = "S04F_HoaDonBan03"
        Me.Text = "MAN HINH BAN HANG"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.btnChoTraMon, 0)
        Me.Controls.SetChildIndex(Me.gItem, 0)
        Me.Controls.SetChildIndex(Me.gDish, 0)
        Me.Controls.SetChildIndex(Me.txtMaKV, 0)
        Me.Controls.SetChildIndex(Me.lnkChuyenGopBan, 0)
        Me.Controls.SetChildIndex(Me.Panel5, 0)
        Me.Controls.SetChildIndex(Me.gTable, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.lnkTraMon, 0)
        Me.Controls.SetChildIndex(Me.txtAreaName, 0)
        Me.Controls.SetChildIndex(Me.txtMaBan, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Controls.SetChildIndex(Me.Label28, 0)
        Me.Controls.SetChildIndex(Me.Label27, 0)
        Me.Controls.SetChildIndex(Me.Label26, 0)
        Me.Controls.SetChildIndex(Me.Label24, 0)
        Me.Controls.SetChildIndex(Me.Label23, 0)
        Me.Controls.SetChildIndex(Me.Label22, 0)
        Me.Controls.SetChildIndex(Me.Label21, 0)
        Me.Controls.SetChildIndex(Me.Label29, 0)
        Me.Controls.SetChildIndex(Me.lnkTaoMonNhanh, 0)
        Me.Controls.SetChildIndex(Me.lblDishName, 0)
        Me.Controls.SetChildIndex(Me.Panel10, 0)
        Me.Controls.SetChildIndex(Me.Panel9, 0)
        Me.Controls.SetChildIndex(Me.Panel3, 0)
        Me.Controls.SetChildIndex(Me.Label18, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.Label20, 0)
        Me.Controls.SetChildIndex(Me.Label19, 0)
        Me.Controls.SetChildIndex(Me.Panel7, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Controls.SetChildIndex(Me.btnInCheBien, 0)
        Me.Controls.SetChildIndex(Me.btnF9, 0)
        Me.Controls.SetChildIndex(Me.btnMoRong, 0)
        Me.Controls.SetChildIndex(Me.btnF4, 0)
        Me.Controls.SetChildIndex(Me.pnlMoRong, 0)
        Me.Controls.SetChildIndex(Me.pnlGopBan, 0)
        Me.Controls.SetChildIndex(Me.btnF8, 0)
        Me.Controls.SetChildIndex(Me.LnkRefresh, 0)
        Me.Controls.SetChildIndex(Me.chkTinhGio, 0)
        Me.Controls.SetChildIndex(Me.lnkTienGio, 0)
        Me.Controls.SetChildIndex(Me.btnGomNhom, 0)
        Me.Controls.SetChildIndex(Me.btnHienThiMon, 0)
        Me.Controls.SetChildIndex(Me.Label38, 0)
        Me.Controls.SetChildIndex(Me.Label39, 0)
        Me.Controls.SetChildIndex(Me.Label40, 0)
        Me.Controls.SetChildIndex(Me.Label41, 0)
        Me.Controls.SetChildIndex(Me.Label42, 0)
        Me.Controls.SetChildIndex(Me.Label43, 0)
        Me.Controls.SetChildIndex(Me.LnkChoInLaiPhieu, 0)
        Me.Controls.SetChildIndex(Me.LnkChoXoaTienGio, 0)
        Me.Controls.SetChildIndex(Me.pnlSoLuongTra, 0)
        Me.Controls.SetChildIndex(Me.lblUser, 0)
        Me.Controls.SetChildIndex(Me.LnkTachBill, 0)
        Me.Controls.SetChildIndex(Me.btnKMai, 0)
        Me.Controls.SetChildIndex(Me.Label44, 0)
        Me.Controls.SetChildIndex(Me.btnTheVip, 0)
        Me.Controls.SetChildIndex(Me.Label45, 0)
        Me.Controls.SetChildIndex(Me.panTheVip, 0)
        Me.Controls.SetChildIndex(Me.pnlTraMon, 0)
        Me.Controls.SetChildIndex(Me.btnESC, 0)
        Me.Controls.SetChildIndex(Me.btnF1, 0)
        Me.Controls.SetChildIndex(Me.btnF11, 0)
        Me.Controls.SetChildIndex(Me.pnlTaoMon, 0)
        Me.Controls.SetChildIndex(Me.pnlTienGio, 0)
        CType(Me.gTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gDish, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTaoMon.ResumeLayout(False)
        Me.pnlTaoMon.PerformLayout()
        CType(Me.gPrice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMoRong.ResumeLayout(False)
        Me.pnlMoRong.PerformLayout()
        Me.pnlTraMon.ResumeLayout(False)
        Me.pnlTraMon.PerformLayout()
        CType(Me.gReturn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.pnlGopBan.ResumeLayout(False)
        Me.pnlGopBan.PerformLayout()
        Me.pnlTienGio.ResumeLayout(False)
        Me.pnlTienGio.PerformLayout()
        Me.pnlSoLuongTra.ResumeLayout(False)
        Me.pnlSoLuongTra.PerformLayout()
        Me.panTheVip.ResumeLayout(False)
        Me.panTheVip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
