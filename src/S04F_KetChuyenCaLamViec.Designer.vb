<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class S04F_KetChuyenCaLamViec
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(S04F_KetChuyenCaLamViec))
        Me.cboCaLamViecHienTai = New sg_Controls.sg_ComboTwoCol()
        Me.cboCaLamViecTiepTheo = New sg_Controls.sg_ComboTwoCol()
        Me.btnKetChuyenCaLamViec = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnF1
        '
        Me.btnF1.Location = New System.Drawing.Point(481, -1)
        '
        'btnF11
        '
        Me.btnF11.Location = New System.Drawing.Point(458, -1)
        '
        'btnESC
        '
        Me.btnESC.Location = New System.Drawing.Point(434, 183)
        Me.btnESC.Size = New System.Drawing.Size(71, 33)
        '
        'cboCaLamViecHienTai
        '
        Me.cboCaLamViecHienTai.aaAcceptNextControl = True
        Me.cboCaLamViecHienTai.aaBorderLine = False
        Me.cboCaLamViecHienTai.aaCodeWidth = 100
        Me.cboCaLamViecHienTai.aaField3 = ""
        Me.cboCaLamViecHienTai.aaField4 = ""
        Me.cboCaLamViecHienTai.aaField5 = ""
        Me.cboCaLamViecHienTai.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboCaLamViecHienTai.aaLabel = "Ca làm việc hiện tại"
        Me.cboCaLamViecHienTai.aaLabelWidth = 140
        Me.cboCaLamViecHienTai.aaListColWidth = "100,100,100,100"
        Me.cboCaLamViecHienTai.aaMaxDropDownItems = 6
        Me.cboCaLamViecHienTai.aaSelectIndex = -1
        Me.cboCaLamViecHienTai.aaValueCode = ""
        Me.cboCaLamViecHienTai.aaValueName = ""
        Me.cboCaLamViecHienTai.aaVisibleAddNew = False
        Me.cboCaLamViecHienTai.aaVisibleText = True
        Me.cboCaLamViecHienTai.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboCaLamViecHienTai.Enabled = False
        Me.cboCaLamViecHienTai.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCaLamViecHienTai.Location = New System.Drawing.Point(8, 17)
        Me.cboCaLamViecHienTai.Name = "cboCaLamViecHienTai"
        Me.cboCaLamViecHienTai.Size = New System.Drawing.Size(471, 24)
        Me.cboCaLamViecHienTai.TabIndex = 105
        '
        'cboCaLamViecTiepTheo
        '
        Me.cboCaLamViecTiepTheo.aaAcceptNextControl = True
        Me.cboCaLamViecTiepTheo.aaBorderLine = False
        Me.cboCaLamViecTiepTheo.aaCodeWidth = 100
        Me.cboCaLamViecTiepTheo.aaField3 = ""
        Me.cboCaLamViecTiepTheo.aaField4 = ""
        Me.cboCaLamViecTiepTheo.aaField5 = ""
        Me.cboCaLamViecTiepTheo.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboCaLamViecTiepTheo.aaLabel = "Ca làm việc tiếp theo"
        Me.cboCaLamViecTiepTheo.aaLabelWidth = 140
        Me.cboCaLamViecTiepTheo.aaListColWidth = "100,100,100,100"
        Me.cboCaLamViecTiepTheo.aaMaxDropDownItems = 5
        Me.cboCaLamViecTiepTheo.aaSelectIndex = -1
        Me.cboCaLamViecTiepTheo.aaValueCode = ""
        Me.cboCaLamViecTiepTheo.aaValueName = ""
        Me.cboCaLamViecTiepTheo.aaVisibleAddNew = False
        Me.cboCaLamViecTiepTheo.aaVisibleText = True
        Me.cboCaLamViecTiepTheo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboCaLamViecTiepTheo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCaLamViecTiepTheo.Location = New System.Drawing.Point(8, 54)
        Me.cboCaLamViecTiepTheo.Name = "cboCaLamViecTiepTheo"
        Me.cboCaLamViecTiepTheo.Size = New System.Drawing.Size(471, 24)
        Me.cboCaLamViecTiepTheo.TabIndex = 107
        '
        'btnKetChuyenCaLamViec
        '
        Me.btnKetChuyenCaLamViec.Location = New System.Drawing.Point(170, 104)
        Me.btnKetChuyenCaLamViec.Name = "btnKetChuyenCaLamViec"
        Me.btnKetChuyenCaLamViec.Size = New System.Drawing.Size(158, 27)
        Me.btnKetChuyenCaLamViec.TabIndex = 108
        Me.btnKetChuyenCaLamViec.Text = "Kết chuyển ca làm việc"
        Me.btnKetChuyenCaLamViec.UseVisualStyleBackColor = True
        '
        'S04F_KetChuyenCaLamViec
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 215)
        Me.Controls.Add(Me.btnKetChuyenCaLamViec)
        Me.Controls.Add(Me.cboCaLamViecTiepTheo)
        Me.Controls.Add(Me.cboCaLamViecHienTai)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "S04F_KetChuyenCaLamViec"
        Me.Text = "KET CHUYEN CA LAM VIEC"
        Me.Controls.SetChildIndex(Me.btnF1, 0)
        Me.Controls.SetChildIndex(Me.btnF11, 0)
        Me.Controls.SetChildIndex(Me.btnESC, 0)
        Me.Controls.SetChildIndex(Me.cboCaLamViecHienTai, 0)
        Me.Controls.SetChildIndex(Me.cboCaLamViecTiepTheo, 0)
        Me.Controls.SetChildIndex(Me.btnKetChuyenCaLamViec, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboCaLamViecHienTai As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboCaLamViecTiepTheo As sg_Controls.sg_ComboTwoCol
    Friend WithEvents btnKetChuyenCaLamViec As System.Windows.Forms.Button
End Class
