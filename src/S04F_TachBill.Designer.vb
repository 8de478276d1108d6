<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class S04F_TachBill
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(S04F_TachBill))
        Me.gLeft = New sg_Controls.sg_Grid
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Label1 = New System.Windows.Forms.Label
        Me.numSTTBill = New System.Windows.Forms.NumericUpDown
        Me.btnAllRight = New System.Windows.Forms.Button
        Me.btnRight = New System.Windows.Forms.Button
        Me.btnAllLeft = New System.Windows.Forms.Button
        Me.btlLeft = New System.Windows.Forms.Button
        Me.gRight = New sg_Controls.sg_Grid
        Me.btnF4 = New System.Windows.Forms.Button
        Me.btnF9 = New System.Windows.Forms.Button
        Me.btnF2 = New System.Windows.Forms.Button
        CType(Me.gLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.numSTTBill, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gLeft
        '
        Me.gLeft.aaColNotNull = ""
        Me.gLeft.AllowEditing = False
        Me.gLeft.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gLeft.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.gLeft.ColumnInfo = resources.GetString("gLeft.ColumnInfo")
        Me.gLeft.ExtendLastCol = True
        Me.gLeft.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.gLeft.Location = New System.Drawing.Point(7, 7)
        Me.gLeft.Name = "gLeft"
        Me.gLeft.Rows.DefaultSize = 20
        Me.gLeft.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gLeft.Size = New System.Drawing.Size(322, 509)
        Me.gLeft.StyleInfo = resources.GetString("gLeft.StyleInfo")
        Me.gLeft.TabIndex = 122
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(4, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.numSTTBill)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnAllRight)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnRight)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnAllLeft)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btlLeft)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gLeft)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gRight)
        Me.SplitContainer1.Size = New System.Drawing.Size(774, 522)
        Me.SplitContainer1.SplitterDistance = 439
        Me.SplitContainer1.TabIndex = 123
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(358, 122)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 16)
        Me.Label1.TabIndex = 128
        Me.Label1.Text = "STT Bill"
        '
        'numSTTBill
        '
        Me.numSTTBill.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.numSTTBill.Location = New System.Drawing.Point(348, 141)
        Me.numSTTBill.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numSTTBill.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numSTTBill.Name = "numSTTBill"
        Me.numSTTBill.Size = New System.Drawing.Size(76, 22)
        Me.numSTTBill.TabIndex = 127
        Me.numSTTBill.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnAllRight
        '
        Me.btnAllRight.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnAllRight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.btnAllRight.Location = New System.Drawing.Point(347, 263)
        Me.btnAllRight.Name = "btnAllRight"
        Me.btnAllRight.Size = New System.Drawing.Size(77, 25)
        Me.btnAllRight.TabIndex = 126
        Me.btnAllRight.Text = "<<"
        Me.btnAllRight.UseVisualStyleBackColor = True
        '
        'btnRight
        '
        Me.btnRight.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnRight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.btnRight.Location = New System.Drawing.Point(347, 232)
        Me.btnRight.Name = "btnRight"
        Me.btnRight.Size = New System.Drawing.Size(77, 25)
        Me.btnRight.TabIndex = 125
        Me.btnRight.Text = "<"
        Me.btnRight.UseVisualStyleBackColor = True
        '
        'btnAllLeft
        '
        Me.btnAllLeft.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnAllLeft.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.btnAllLeft.Location = New System.Drawing.Point(347, 199)
        Me.btnAllLeft.Name = "btnAllLeft"
        Me.btnAllLeft.Size = New System.Drawing.Size(77, 25)
        Me.btnAllLeft.TabIndex = 124
        Me.btnAllLeft.Text = ">>"
        Me.btnAllLeft.UseVisualStyleBackColor = True
        '
        'btlLeft
        '
        Me.btlLeft.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btlLeft.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(163, Byte))
        Me.btlLeft.Location = New System.Drawing.Point(347, 169)
        Me.btlLeft.Name = "btlLeft"
        Me.btlLeft.Size = New System.Drawing.Size(77, 25)
        Me.btlLeft.TabIndex = 123
        Me.btlLeft.Text = ">"
        Me.btlLeft.UseVisualStyleBackColor = True
        '
        'gRight
        '
        Me.gRight.aaColNotNull = ""
        Me.gRight.AllowEditing = False
        Me.gRight.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gRight.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.gRight.ColumnInfo = resources.GetString("gRight.ColumnInfo")
        Me.gRight.ExtendLastCol = True
        Me.gRight.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.gRight.Location = New System.Drawing.Point(3, 7)
        Me.gRight.Name = "gRight"
        Me.gRight.Rows.DefaultSize = 20
        Me.gRight.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gRight.Size = New System.Drawing.Size(322, 509)
        Me.gRight.StyleInfo = resources.GetString("gRight.StyleInfo")
        Me.gRight.TabIndex = 123
        '
        'btnF4
        '
        Me.btnF4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF4.Image = CType(resources.GetObject("btnF4.Image"), System.Drawing.Image)
        Me.btnF4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF4.Location = New System.Drawing.Point(441, 532)
        Me.btnF4.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF4.Name = "btnF4"
        Me.btnF4.Size = New System.Drawing.Size(64, 25)
        Me.btnF4.TabIndex = 124
        Me.btnF4.Text = "Lưu"
        Me.btnF4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnF4.UseVisualStyleBackColor = True
        Me.btnF4.Visible = False
        '
        'btnF9
        '
        Me.btnF9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF9.Image = CType(resources.GetObject("btnF9.Image"), System.Drawing.Image)
        Me.btnF9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF9.Location = New System.Drawing.Point(552, 532)
        Me.btnF9.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnF9.Name = "btnF9"
        Me.btnF9.Size = New System.Drawing.Size(65, 25)
        Me.btnF9.TabIndex = 125
        Me.btnF9.Text = "In ấn"
        Me.btnF9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnF9.UseVisualStyleBackColor = True
        '
        'btnF2
        '
        Me.btnF2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnF2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnF2.Image = CType(resources.GetObject("btnF2.Image"), System.Drawing.Image)
        Me.btnF2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnF2.Location = New System.Drawing.Point(340, 532)
        Me.btnF2.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF2.Name = "btnF2"
        Me.btnF2.Size = New System.Drawing.Size(64, 25)
        Me.btnF2.TabIndex = 126
        Me.btnF2.Text = "Sửa mẫu in"
        Me.btnF2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnF2.UseVisualStyleBackColor = True
        '
        'S04F_TachBill
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.btnF2)
        Me.Controls.Add(Me.btnF9)
        Me.Controls.Add(Me.btnF4)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "S04F_TachBill"
        Me.Text = "TACH BILL"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.btnF1, 0)
        Me.Controls.SetChildIndex(Me.btnF11, 0)
        Me.Controls.SetChildIndex(Me.btnESC, 0)
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        Me.Controls.SetChildIndex(Me.btnF4, 0)
        Me.Controls.SetChildIndex(Me.btnF9, 0)
        Me.Controls.SetChildIndex(Me.btnF2, 0)
        CType(Me.gLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.numSTTBill, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gLeft As sg_Controls.sg_Grid
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents gRight As sg_Controls.sg_Grid
    Friend WithEvents btnAllRight As System.Windows.Forms.Button
    Friend WithEvents btnRight As System.Windows.Forms.Button
    Friend WithEvents btnAllLeft As System.Windows.Forms.Button
    Friend WithEvents btlLeft As System.Windows.Forms.Button
    Friend WithEvents numSTTBill As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents btnF4 As System.Windows.Forms.Button
    Public WithEvents btnF9 As System.Windows.Forms.Button
    Public WithEvents btnF2 As System.Windows.Forms.Button
End Class
