<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class S04F_TachBan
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(S04F_TachBan))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.txtMaBan = New sg_Controls.sg_TextBox
        Me.cboMaKV01 = New sg_Controls.sg_ComboTwoCol
        Me.btnAllRight = New System.Windows.Forms.Button
        Me.btnRight = New System.Windows.Forms.Button
        Me.btnAllLeft = New System.Windows.Forms.Button
        Me.btnLeft = New System.Windows.Forms.Button
        Me.gLeft = New sg_Controls.sg_Grid
        Me.cboMaBan02 = New sg_Controls.sg_ComboTwoCol
        Me.cboMaKV02 = New sg_Controls.sg_ComboTwoCol
        Me.gRight = New sg_Controls.sg_Grid
        Me.btnF4 = New System.Windows.Forms.Button
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(5, 7)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtMaBan)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboMaKV01)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnAllRight)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnRight)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnAllLeft)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnLeft)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gLeft)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboMaBan02)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboMaKV02)
        Me.SplitContainer1.Panel2.Controls.Add(Me.gRight)
        Me.SplitContainer1.Size = New System.Drawing.Size(774, 519)
        Me.SplitContainer1.SplitterDistance = 408
        Me.SplitContainer1.TabIndex = 128
        '
        'txtMaBan
        '
        Me.txtMaBan.aaAcceptNextControl = True
        Me.txtMaBan.aaBorderLine = False
        Me.txtMaBan.aaCharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtMaBan.aaCustomFormat = "##,##0.########"
        Me.txtMaBan.aaDecimalPoint = False
        Me.txtMaBan.aaFontText = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.txtMaBan.aaForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaBan.aaForeColorLabel = System.Drawing.Color.Black
        Me.txtMaBan.aaFormatThousands = False
        Me.txtMaBan.aaLabel = "Bàn"
        Me.txtMaBan.aaLabelSize = 10
        Me.txtMaBan.aaLabelWidth = 70
        Me.txtMaBan.aaMultiline = False
        Me.txtMaBan.aaOnlyNumber = False
        Me.txtMaBan.aaReadOnly = True
        Me.txtMaBan.aaSelectAllFocus = True
        Me.txtMaBan.aaText = ""
        Me.txtMaBan.aaTextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtMaBan.aaVisibleText = True
        Me.txtMaBan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaBan.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtMaBan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaBan.Location = New System.Drawing.Point(7, 29)
        Me.txtMaBan.Name = "txtMaBan"
        Me.txtMaBan.Size = New System.Drawing.Size(321, 24)
        Me.txtMaBan.TabIndex = 128
        '
        'cboMaKV01
        '
        Me.cboMaKV01.aaAcceptNextControl = True
        Me.cboMaKV01.aaBorderLine = False
        Me.cboMaKV01.aaCodeWidth = 60
        Me.cboMaKV01.aaField3 = ""
        Me.cboMaKV01.aaField4 = ""
        Me.cboMaKV01.aaField5 = ""
        Me.cboMaKV01.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaKV01.aaLabel = "Khu vực"
        Me.cboMaKV01.aaLabelWidth = 70
        Me.cboMaKV01.aaListColWidth = "100,100,100,100"
        Me.cboMaKV01.aaMaxDropDownItems = 6
        Me.cboMaKV01.aaSelectIndex = -1
        Me.cboMaKV01.aaValueCode = ""
        Me.cboMaKV01.aaValueName = ""
        Me.cboMaKV01.aaVisibleAddNew = False
        Me.cboMaKV01.aaVisibleText = True
        Me.cboMaKV01.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaKV01.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaKV01.Enabled = False
        Me.cboMaKV01.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaKV01.Location = New System.Drawing.Point(7, 6)
        Me.cboMaKV01.Name = "cboMaKV01"
        Me.cboMaKV01.Size = New System.Drawing.Size(321, 24)
        Me.cboMaKV01.TabIndex = 127
        '
        'btnAllRight
        '
        Me.btnAllRight.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnAllRight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.btnAllRight.Location = New System.Drawing.Point(347, 261)
        Me.btnAllRight.Name = "btnAllRight"
        Me.btnAllRight.Size = New System.Drawing.Size(51, 25)
        Me.btnAllRight.TabIndex = 126
        Me.btnAllRight.Text = "<<"
        Me.btnAllRight.UseVisualStyleBackColor = True
        Me.btnAllRight.Visible = False
        '
        'btnRight
        '
        Me.btnRight.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnRight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.btnRight.Location = New System.Drawing.Point(347, 230)
        Me.btnRight.Name = "btnRight"
        Me.btnRight.Size = New System.Drawing.Size(51, 25)
        Me.btnRight.TabIndex = 125
        Me.btnRight.Text = "<"
        Me.btnRight.UseVisualStyleBackColor = True
        Me.btnRight.Visible = False
        '
        'btnAllLeft
        '
        Me.btnAllLeft.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnAllLeft.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.btnAllLeft.Location = New System.Drawing.Point(347, 197)
        Me.btnAllLeft.Name = "btnAllLeft"
        Me.btnAllLeft.Size = New System.Drawing.Size(51, 25)
        Me.btnAllLeft.TabIndex = 124
        Me.btnAllLeft.Text = ">>"
        Me.btnAllLeft.UseVisualStyleBackColor = True
        '
        'btnLeft
        '
        Me.btnLeft.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnLeft.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.btnLeft.Location = New System.Drawing.Point(347, 167)
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.Size = New System.Drawing.Size(51, 25)
        Me.btnLeft.TabIndex = 123
        Me.btnLeft.Text = ">"
        Me.btnLeft.UseVisualStyleBackColor = True
        '
        'gLeft
        '
        Me.gLeft.aaColNotNull = ""
        Me.gLeft.aaCopy = False
        Me.gLeft.aaPaste = False
        Me.gLeft.AllowEditing = False
        Me.gLeft.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gLeft.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gLeft.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.gLeft.ColumnInfo = resources.GetString("gLeft.ColumnInfo")
        Me.gLeft.DragMode = CType(2, C1.Win.C1FlexGrid.DragModeEnum)
        Me.gLeft.ExtendLastCol = True
        Me.gLeft.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.gLeft.Location = New System.Drawing.Point(7, 61)
        Me.gLeft.Name = "gLeft"
        Me.gLeft.Rows.DefaultSize = 20
        Me.gLeft.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gLeft.Size = New System.Drawing.Size(321, 452)
        Me.gLeft.StyleInfo = resources.GetString("gLeft.StyleInfo")
        Me.gLeft.TabIndex = 122
        '
        'cboMaBan02
        '
        Me.cboMaBan02.aaAcceptNextControl = True
        Me.cboMaBan02.aaBorderLine = False
        Me.cboMaBan02.aaCodeWidth = 100
        Me.cboMaBan02.aaField3 = ""
        Me.cboMaBan02.aaField4 = ""
        Me.cboMaBan02.aaField5 = ""
        Me.cboMaBan02.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaBan02.aaLabel = "Bàn"
        Me.cboMaBan02.aaLabelWidth = 70
        Me.cboMaBan02.aaListColWidth = "100,100,100,100"
        Me.cboMaBan02.aaMaxDropDownItems = 6
        Me.cboMaBan02.aaSelectIndex = -1
        Me.cboMaBan02.aaValueCode = ""
        Me.cboMaBan02.aaValueName = ""
        Me.cboMaBan02.aaVisibleAddNew = False
        Me.cboMaBan02.aaVisibleText = True
        Me.cboMaBan02.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaBan02.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaBan02.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaBan02.Location = New System.Drawing.Point(3, 29)
        Me.cboMaBan02.Name = "cboMaBan02"
        Me.cboMaBan02.Size = New System.Drawing.Size(352, 24)
        Me.cboMaBan02.TabIndex = 130
        '
        'cboMaKV02
        '
        Me.cboMaKV02.aaAcceptNextControl = True
        Me.cboMaKV02.aaBorderLine = False
        Me.cboMaKV02.aaCodeWidth = 100
        Me.cboMaKV02.aaField3 = ""
        Me.cboMaKV02.aaField4 = ""
        Me.cboMaKV02.aaField5 = ""
        Me.cboMaKV02.aaForeColorLabel = System.Drawing.Color.Black
        Me.cboMaKV02.aaLabel = "Khu vực"
        Me.cboMaKV02.aaLabelWidth = 70
        Me.cboMaKV02.aaListColWidth = "100,100,100,100"
        Me.cboMaKV02.aaMaxDropDownItems = 6
        Me.cboMaKV02.aaSelectIndex = -1
        Me.cboMaKV02.aaValueCode = ""
        Me.cboMaKV02.aaValueName = ""
        Me.cboMaKV02.aaVisibleAddNew = False
        Me.cboMaKV02.aaVisibleText = True
        Me.cboMaKV02.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMaKV02.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cboMaKV02.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMaKV02.Location = New System.Drawing.Point(3, 6)
        Me.cboMaKV02.Name = "cboMaKV02"
        Me.cboMaKV02.Size = New System.Drawing.Size(352, 24)
        Me.cboMaKV02.TabIndex = 129
        '
        'gRight
        '
        Me.gRight.aaColNotNull = ""
        Me.gRight.aaCopy = False
        Me.gRight.aaPaste = False
        Me.gRight.AllowEditing = False
        Me.gRight.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gRight.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gRight.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.gRight.ColumnInfo = resources.GetString("gRight.ColumnInfo")
        Me.gRight.DragMode = CType(2, C1.Win.C1FlexGrid.DragModeEnum)
        Me.gRight.ExtendLastCol = True
        Me.gRight.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.gRight.Location = New System.Drawing.Point(3, 61)
        Me.gRight.Name = "gRight"
        Me.gRight.Rows.DefaultSize = 20
        Me.gRight.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gRight.Size = New System.Drawing.Size(353, 452)
        Me.gRight.StyleInfo = resources.GetString("gRight.StyleInfo")
        Me.gRight.TabIndex = 123
        '
        'btnF4
        '
        Me.btnF4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF4.Image = CType(resources.GetObject("btnF4.Image"), System.Drawing.Image)
        Me.btnF4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF4.Location = New System.Drawing.Point(545, 532)
        Me.btnF4.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF4.Name = "btnF4"
        Me.btnF4.Size = New System.Drawing.Size(64, 25)
        Me.btnF4.TabIndex = 133
        Me.btnF4.Text = "Lưu"
        Me.btnF4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnF4.UseVisualStyleBackColor = True
        '
        'S04F_TachBan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.btnF4)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "S04F_TachBan"
        Me.Text = "S04F_TachBan"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.btnF1, 0)
        Me.Controls.SetChildIndex(Me.btnF11, 0)
        Me.Controls.SetChildIndex(Me.btnESC, 0)
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        Me.Controls.SetChildIndex(Me.btnF4, 0)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnAllRight As System.Windows.Forms.Button
    Friend WithEvents btnRight As System.Windows.Forms.Button
    Friend WithEvents btnAllLeft As System.Windows.Forms.Button
    Friend WithEvents btnLeft As System.Windows.Forms.Button
    Friend WithEvents gLeft As sg_Controls.sg_Grid
    Friend WithEvents gRight As sg_Controls.sg_Grid
    Friend WithEvents cboMaKV01 As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboMaBan02 As sg_Controls.sg_ComboTwoCol
    Friend WithEvents cboMaKV02 As sg_Controls.sg_ComboTwoCol
    Friend WithEvents txtMaBan As sg_Controls.sg_TextBox
    Public WithEvents btnF4 As System.Windows.Forms.Button
End Class
