' Handles paying, saving and quick-reporting a sales invoice, plus the side panels for extra info,
' returned items and moving or merging tables, as part of a form class that shares dtItem, dtInfo,
' drInfo, gItem and gTable with its other parts. Most handlers repeat one sequence: TinhTien
' recomputes totals from the two chkST checkboxes, GetControlText copies control values into
' drInfo, then SaveInvoiceTemp and AfterToSave_InvoiceTemp are called. Printing the payment slip
' marks every item row with status 2 and locks it, and that status then blocks table transfer and
' merging. SetupGridAreaAndTable builds the area and table tree grid.
Imports S00_DanhMuc.S00_DanhMuc
Imports S00_DanhMuc.S00_DanhMuc.Category
Imports sys_Utility.sys_Utility.Utility
Imports C1.Win.C1FlexGrid
Imports sys_ExportExcel.sys_ExportExcel
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports sys_COUNTER.SmartCard
Imports sg_Controls
Imports POSReport.POSReport
Imports FastReport

Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

#Region "Khai báo"

#End Region

#Region "Thành Lập"
    Public Sub btnF9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF9.Click
        Try
            ' An empty item table means there is nothing to pay, so the handler exits without any
            ' message.
            If dtItem.Rows.Count = 0 Then
                Exit Sub
            End If
            ' Status 2 marks rows already printed for payment. Unless reprinting is allowed
            ' through LnkChoInLaiPhieu, at least one unprinted row is required.
            If Not LnkChoInLaiPhieu.Enabled Then
                Dim rows() As DataRow = dtItem.Select("TrangThai<>2")
                If rows.Length = 0 Then
                    MsgBox("Bạn chưa chọn món, nhấp đôi chuột vào món để chọn!", , "Thong Bao")
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            End If
            ' txtField1 counts presses of this button; a blank value counts as 0, so "" becomes 1
            ' and "3" becomes 4.
            If (txtField1.aaText.Trim.Length = 0) Then txtField1.aaText = 0
            txtField1.aaText = CInt(IIf(IsDBNull(txtField1.aaText), 0, txtField1.aaText)) + 1
            'kiểm tra bàn tính giờ mà chưa tính giờ thì cho k thanh toán
            If chkTinhGio.Checked Then
                Dim rowsGio() As DataRow = dtItem.Select("MaHang = 'TienGio'")
                If rowsGio.Length = 0 Then
                    MessageBox.Show("Bạn chưa tính tiền giờ cho bàn(phòng) đang chọn.", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            End If
            Me.Cursor = Cursors.WaitCursor
            ' Totals are recomputed before GetControlText so that drInfo picks up the current
            ' amounts.
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)

            ' aaGetCounter is only called while the header status is not yet 2, so reprinting a
            ' paid invoice does not call it again.
            If dtInfo.Rows(0).Item("TrangThai") <> 2 Then aaGetCounter()
            GetControlText(drInfo, Me)

            ' On the first payment print (no row at status 2 yet), the creating employee is reset
            ' to the one mapped to the logged-in user. Column 0 gives the code and column 1 the
            ' cashier name, and DBNull becomes "".
            Dim rowsSellOut() As DataRow = dtItem.Select("TrangThai=2")
            If rowsSellOut.Length = 0 Then
                Dim dataNV As DataTable = GetCodeName_Nhanvien_byUser(lg, strUser)
                cboMaNVLap.aaDataSource = dataNV
                If dataNV.Rows.Count > 0 Then
                    cboMaNVLap.aaValueCode = IIf(IsDBNull(dataNV.Rows(0).Item(0)), "", dataNV.Rows(0).Item(0))
                    NVThuNgan = IIf(IsDBNull(dataNV.Rows(0).Item(1)), "", dataNV.Rows(0).Item(1))
                End If
                drInfo("MaNVLap") = cboMaNVLap.aaValueCode
            End If
            ' This first save happens before the prompt, so the recalculated data is already
            ' stored even if the user cancels or printing fails.
            SaveInvoiceTemp(False)
            'Kiểm tra hiển thị thông báo
            Dim result As DialogResult
            ' With Message_InHoaDon = 1 the user chooses: Yes prints, No skips printing but still
            ' saves and marks the rows as paid, and Cancel stops. Any other setting prints without
            ' asking. If WriteXML_PhieuThanhToan returns False, the method exits before any rows
            ' are marked.
            If Message_InHoaDon = 1 Then
                result = MessageBox.Show("BẠN CÓ MUỐN IN HÓA ĐƠN ? " + vbCrLf + "Chọn Yes: In hóa đơn và lưu." + vbCrLf + "Chọn No: Không in hóa đơn và lưu." + vbCrLf + "Chọn Cancel: Bỏ qua 2 trường hợp trên.", "RalneTix", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If result = DialogResult.Yes Then
                    'In hoa don
                    If WriteXML_PhieuThanhToan() = False Then Exit Sub
                ElseIf result = DialogResult.No Then
                ElseIf result = DialogResult.Cancel Then
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            Else
                If WriteXML_PhieuThanhToan() = False Then Exit Sub
            End If
            'Update dõ liệu sang bảng tam, In report
            SaveInvoiceTemp(True)
            AfterToSave_InvoiceTemp(0)

            'Set fomat khi in chế biến
            For i As Integer = 1 To gItem.Rows.Count - 1
                gItem(i, "TrangThai") = 2
                gItem.Rows(i).AllowEditing = False
                gItem.Rows(i).StyleNew.ForeColor = Color.Blue
            Next
            txtTrangThai.aaText = 2
            ' Status 2 is passed so that the table cell at iRow, iCol is recoloured as paid.
            SetColorTable(iRow, iCol, 2)
            ' Returned-item rows are linked to the header's ID2 before the second save writes
            ' them.
            For Each r As DataRow In dtReturn_Info.Rows
                r("ID2") = dtInfo.Rows(0).Item("ID2")
            Next
            ' The second save stores the status-2 rows and the ID2 links set just above.
            SaveInvoiceTemp(False)
            AfterToSave_InvoiceTemp(0)
            ' Once printed, discount and service-fee fields stay editable only if
            ' LnkSuaCKSauKhiInHD is enabled.
            If txtTrangThai.aaText = 2 Then
                txtPhiPhucVu.aaReadOnly = Not LnkSuaCKSauKhiInHD.Enabled
                txtTienPhiPhucVu.aaReadOnly = Not LnkSuaCKSauKhiInHD.Enabled
                txtCK.aaReadOnly = Not LnkSuaCKSauKhiInHD.Enabled
                txtTienCK.aaReadOnly = Not LnkSuaCKSauKhiInHD.Enabled
            End If
            Me.Cursor = Cursors.Default
            txtDishID.Focus()
            ' When LuuPhieuKhiInHD = 1, the final save runs straight after printing; btnF4_Click
            ' does not use sender or e, so Nothing is passed.
            If LuuPhieuKhiInHD = 1 Then
                btnF4_Click(Nothing, Nothing)
            End If
        Catch ex As Exception
            ' Any failure above, including a printing failure, lands here with the cursor reset.
            Me.Cursor = Cursors.Default
            MsgBox("Không xuất được phiếu thanh toán. Đề nghị vào Danh Mục Khu Vực để kiểm tra lại dữ liệu hoặc máy in!" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub btnF4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF4.Click
        Try
            'Ghi nhan cong no, tam ung = thanh tien khi ko theo doi cong no
            If GhiNhanCongNo = 0 Then
                txtTamUng.aaText = txtTongTien.aaText
            ElseIf txtField4.aaText.Length > 0 AndAlso CDbl(txtField4.aaText) >= CDbl(txtTongTien.aaText) Then
                txtTamUng.aaText = txtTongTien.aaText
            ElseIf txtField4.aaText.Length > 0 AndAlso CDbl(txtField4.aaText) < CDbl(txtTongTien.aaText) Then
                txtTamUng.aaText = txtField4.aaText
            End If
            ' CheckDataBeforeToSave returns a non-empty message when the invoice must not be
            ' saved.
            Dim Mess As String = CheckDataBeforeToSave()
            If Mess <> "" Then
                MessageBox.Show(Mess)
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor

            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            GetControlText(drInfo, Me)
            ' The save time is set after GetControlText, so the saved row carries the moment of
            ' saving.
            drInfo("GioLuuPhieu") = Date.Now
            SaveInvoice()
            Me.Cursor = Cursors.Default
            txtDishID.Focus()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Lỗi:" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub btnF8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF8.Click
        Try
            'Báo cáo nhanh
            Dim result As DialogResult = MessageBox.Show("Bạn có muốn xuất báo cáo nhanh không?", "Thong Bao", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            Dim dataPart1 As New DataTable
            Dim dataPart2 As New DataTable
            Dim dataReport As New DataSet
            ' This local dtInfo hides the form's dtInfo inside this method and only holds company
            ' details for the report.
            Dim dtInfo As New DataTable
            GetCompany_Info(dtInfo)
            ' The same query runs twice for today and the logged-in employee: mode 0 fills the
            ' "Info" part and mode 1 fills the "Item" part.
            dataPart1 = GetReport_Fast(Date.Now, strNVDangNhap, 0)
            dataPart2 = GetReport_Fast(Date.Now, strNVDangNhap, 1)
            ' Without item rows there is nothing to print. An empty info part instead gets one
            ' blank row, so the report still has a header record.
            If dataPart2.Rows.Count = 0 Then
                MessageBox.Show("Không có dữ liệu xuất báo cáo.", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If dataPart1.Rows.Count = 0 Then
                Dim r As DataRow = dataPart1.NewRow
                dataPart1.Rows.Add(r)
            End If

            ' These table names must match data source names in the .frx file, because each is
            ' looked up by name below to be enabled.
            dataPart1.TableName = "Info"
            dataPart2.TableName = "Item"
            dtInfo.TableName = "DiaChi"
            dataReport.Tables.Add(dataPart1)
            dataReport.Tables.Add(dataPart2)
            dataReport.Tables.Add(dtInfo)
            Dim strPathReportFile As String
            Dim rptSum_Category_PL As New FastReport.Report
            strPathReportFile = Application.StartupPath & "\BaoCao\Reports\rptGetReport_Fast.frx"
            rptSum_Category_PL.Load(strPathReportFile)
            rptSum_Category_PL.RegisterData(dataReport)
            For i As Integer = 0 To dataReport.Tables.Count - 1
                rptSum_Category_PL.GetDataSource(dataReport.Tables(i).TableName).Enabled = True
            Next
            ' The print dialog is shown so that the user can choose the printer before printing.
            rptSum_Category_PL.PrintSettings.ShowDialog = True
            rptSum_Category_PL.Print()
        Catch ex As Exception
            MessageBox.Show("btnF8_Click:" + ex.Message)
        End Try

    End Sub

#End Region

#Region "Thanh toán va tra mon"
    ''' <summary>
    ''' The panel is centred the first time, while both stored coordinates are 0. For example, a
    ''' 1000x700 form and a 400x300 panel give (300, 200); otherwise the saved MoRong_x and MoRong_y
    ''' are used. Each click toggles visibility.
    ''' </summary>
    Private Sub lnkMoRong_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        If pnlMoRong.Visible = False Then
            If MoRong_x = 0 And MoRong_y = 0 Then
                pnlMoRong.Location = New Point((Me.Width / 2) - (pnlMoRong.Width / 2), (Me.Height / 2) - (pnlMoRong.Height / 2))
            Else
                pnlMoRong.Top = MoRong_y
                pnlMoRong.Left = MoRong_x
            End If
        End If
        pnlMoRong.Visible = Not pnlMoRong.Visible

        pnlMoRong.BringToFront()
    End Sub

    ''' <summary>
    ''' Both links close the panel and save nothing without an invoice ID. A header with no items is
    ''' still saved when hourly billing is on, so a timed table can be stored before anything is
    ''' ordered.
    ''' </summary>
    Private Sub lnkLuuThongTin_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLuuThongTin.LinkClicked, LnkLuuThongTin2.LinkClicked
        pnlMoRong.Visible = False
        If txtID1.aaText = "" Then Exit Sub
        If (dtInfo.Rows.Count > 0 And dtItem.Rows.Count > 0) Or (dtInfo.Rows.Count > 0 And chkTinhGio.Checked = True) Then
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            GetControlText(drInfo, Me)
            SaveInvoiceTemp(False)
            AfterToSave_InvoiceTemp(0)
        End If
    End Sub

    ''' <summary>
    ''' This works the same way as the extra-info panel, but uses TraMon_x and TraMon_y for the
    ''' returned-items panel.
    ''' </summary>
    Private Sub lnkTraMon_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTraMon.LinkClicked
        If pnlTraMon.Visible = False Then
            If TraMon_x = 0 And TraMon_y = 0 Then
                pnlTraMon.Location = New Point((Me.Width / 2) - (pnlTraMon.Width / 2), (Me.Height / 2) - (pnlTraMon.Height / 2))
            Else
                pnlTraMon.Top = TraMon_y
                pnlTraMon.Left = TraMon_x
            End If
        End If
        pnlTraMon.Visible = Not pnlTraMon.Visible
        pnlTraMon.BringToFront()
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        pnlMoRong.Visible = False
    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        pnlTraMon.Visible = False
    End Sub

#End Region

    ''' <summary>
    ''' A tax-rate change is recomputed and saved at once, so the stored totals follow the selected
    ''' rate.
    ''' </summary>
    Private Sub cboVAT_aaItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboThueSuat.aaItemSelected
        Try
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            GetControlText(drInfo, Me)
            SaveInvoiceTemp(False)
            AfterToSave_InvoiceTemp(0)
        Catch ex As Exception
            MsgBox("Lỗi." & vbCrLf & ex.Message)
        End Try
    End Sub
#Region "Gop-Chuyen ban"
    Private Sub LinkLabel5_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel5.LinkClicked
        pnlGopBan.Visible = False

    End Sub
    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click
    End Sub
    ''' <summary>
    ''' Mode 0 lists areas for a transfer and mode 1 lists areas for a merge. The first area is
    ''' preselected, and the table handler is called directly so that the table list follows the new
    ''' area list.
    ''' </summary>
    Private Sub radChuyenBan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radChuyenBan.Click, rabGopBan.Click
        Dim datatable As New DataTable
        If radChuyenBan.Checked = True Then
            datatable = GetCodeName_AreaID(0, lg)
            cboKhuVucChuyen.aaDataSource = datatable
            If datatable.Rows.Count > 0 Then
                cboKhuVucChuyen.aaSelectIndex = 0
            Else
                cboKhuVucChuyen.aaSelectIndex = -1
            End If
            cboKhuVucChuyen_aaItemSelected(Nothing, Nothing)
        ElseIf rabGopBan.Checked = True Then
            datatable = GetCodeName_AreaID(1, lg)
            cboKhuVucChuyen.aaDataSource = datatable
            If datatable.Rows.Count > 0 Then
                cboKhuVucChuyen.aaSelectIndex = 0
            Else
                cboKhuVucChuyen.aaSelectIndex = -1
            End If
            cboKhuVucChuyen_aaItemSelected(Nothing, Nothing)
        End If

    End Sub
    Private Sub lnkThucHienChuyenBan_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkThucHienChuyenBan.LinkClicked
        Try
            Dim r_chkchay As DataRow
            ' A table with any row already printed for payment cannot be moved or merged.
            For Each r_chkchay In dtItem.Rows
                If r_chkchay("TrangThai") = 2 Then
                    MsgBox("Bàn đã in thanh toán, không được phép chuyển - gộp bàn!")
                    pnlGopBan.Visible = False
                    Exit Sub
                End If
            Next

            txtMaBan.Focus()
            If radChuyenBan.Checked = True Then
                ChuyenBan()
            Else
                GopBan()
            End If

            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            GetControlText(drInfo, Me)
            SaveInvoiceTemp(False)
            ' Here AfterToSave_InvoiceTemp gets 2, where the other handlers pass 0.
            AfterToSave_InvoiceTemp(2)
            pnlGopBan.Visible = False
            pnlGopBan.BringToFront()
            ' When isChuyenGop is set, the cell under gTable's current position is recoloured with
            ' -1 and the flag is cleared for the next operation.
            If isChuyenGop = True Then
                SetColorTable(gTable.Row, gTable.Col, -1)
                isChuyenGop = False
            End If
        Catch ex As Exception
            MsgBox("Lỗi:" & ex.Message)
        End Try
    End Sub

    Private Sub cboKhuVucChuyen_aaItemSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKhuVucChuyen.aaItemSelected
        Try
            Dim datatable As New DataTable
            If radChuyenBan.Checked = True Then
                ' Tables are listed for the chosen area, with the current area and table passed
                ' along. The mode is 0 or 1 to match the transfer or merge choice.
                datatable = GetCodeName_TableID(cboKhuVucChuyen.aaValueCode, txtMaKV.aaText, txtMaBan.aaText, 0, lg)
                cboBanChuyen.aaDataSource = datatable
                If datatable.Rows.Count > 0 Then
                    cboBanChuyen.aaSelectIndex = 0
                Else
                    cboBanChuyen.aaSelectIndex = -1
                End If
            Else
                datatable = GetCodeName_TableID(cboKhuVucChuyen.aaValueCode, txtMaKV.aaText, txtMaBan.aaText, 1, lg)
                cboBanChuyen.aaDataSource = datatable
                If datatable.Rows.Count > 0 Then
                    cboBanChuyen.aaSelectIndex = 0
                Else
                    cboBanChuyen.aaSelectIndex = -1
                End If
            End If
        Catch ex As Exception
            MsgBox("Lỗi." & vbCrLf & ex.Message)
        End Try
    End Sub
#End Region
    Private Sub LinkLabel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel3.Click
        Try
            ' The return slip is printed first, so if printing throws, no row is marked as
            ' returned.
            WriteXML_PhieuTraMon()
            ' Every returned row, from row 1 after the fixed header, gets status 3 and the Color3
            ' background before saving.
            For i As Integer = 1 To gReturn.Rows.Count - 1
                gReturn(i, "TrangThai") = 3
                gReturn.Rows(i).StyleNew.BackColor = Color3
            Next
            GetControlText(drInfo, Me)
            SaveInvoiceTemp(False)
            AfterToSave_InvoiceTemp(0)
            pnlTraMon.Visible = False
        Catch ex As Exception
            MsgBox("Không xuất được phiếu. Đề nghị kiểm tra lại dữ liệu hoặc máy in!" & vbCrLf & ex.Message)
        End Try

    End Sub
#Region "Đổi bàn"
    Private Sub txtAreaID_aaTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaBan.aaTextChanged, txtAreaName.aaTextChanged, txtMaKV.aaTextChanged
        Try
            ' The panel caption shows "table - area name", and any error while building it is
            ' ignored.
            Label6.Text = txtMaBan.aaText & " - " & txtAreaName.aaText
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Loads the areas and tables and merges them into a tree grid with area nodes. It rethrows any
    ''' error to the caller.
    ''' </summary>
    Sub SetupGridAreaAndTable()
        Try
            dtArea = GetList_Area(lg)
            dtTable = GetList_TableAndArea(lg)

            gTable.Redraw = False
            gTable.DataSource = MergeData_Area(dtTable, dtArea)
            gTable.SelectionMode = SelectionModeEnum.Cell
            gTable.ExtendLastCol = True
            gTable.Tree.Style = TreeStyleFlags.Simple
            gTable.Tree.Column = 1
            gTable.Styles.Normal.Border.Style = BorderStyleEnum.Groove
            gTable.Styles.Normal.Trimming = StringTrimming.EllipsisPath

            Dim cs As CellStyle = gTable.Styles.Item(CellStyleEnum.Subtotal0)
            cs.BackColor = Color.White
            cs.ForeColor = Color.Black
            cs.Font = New Font("Arial", 10, FontStyle.Bold)

            Try
                ' Data rows from row 2 are numbered from 1 in column 0, and columns narrower than
                ' 3 pixels are hidden.
                For i As Integer = 2 To gTable.Rows.Count - 1
                    gTable(i, 0) = i - 1
                Next
                For j As Integer = 1 To gTable.Cols.Count - 1
                    If gTable.Cols(j).Width >= 0 And gTable.Cols(j).Width < 3 Then
                        gTable.Cols(j).Width = 0
                    End If
                Next
            Catch ex As Exception
                MsgBox("Không lấy được định dạng lưới!")
            End Try
            gTable.Cols.Fixed = 1
            ' Each top-level node copies TenKV from each following row into its own MaKV until the
            ' next top-level node. The last one wins: a node followed by rows with TenKV A and B
            ' ends with MaKV B.
            For Each r As Row In gTable.Rows
                Dim strArea As String = ""
                If r.IsNode Then
                    If r.Node.Level = 0 Then
                        For i As Integer = r.Index + 1 To gTable.Rows.Count - 1
                            Dim rows As Row = gTable.Rows(i)
                            If rows.IsNode = True Then
                                If rows.Node.Level = 0 Then Exit For
                            End If
                            r("MaKV") = rows("TenKV")
                        Next
                    End If
                End If
            Next
            gTable.Row = -1
            gTable.Cols("MaKV").Width = 10
            gTable.Cols("TenKV").Visible = False
            gTable.AllowMerging = AllowMergingEnum.Custom
            For i As Integer = 2 To gTable.Cols.Count - 1
                gTable.Cols(i).Width = 45
                gTable.Cols(i).TextAlign = TextAlignEnum.CenterCenter
            Next
            Dim cs0 As C1.Win.C1FlexGrid.CellStyle
            cs0 = gTable.Styles.Add("cs0")
            cs0.BackColor = System.Drawing.Color.AliceBlue

            Dim csb As C1.Win.C1FlexGrid.CellStyle
            csb = gTable.Styles.Add("csb")
            csb.ForeColor = System.Drawing.Color.Transparent
            csb.BackColor = System.Drawing.Color.AliceBlue

            Dim csc As C1.Win.C1FlexGrid.CellStyle
            csc = gTable.Styles.Add("csc")
            csc.Border.Style = BorderStyleEnum.None
            csc.BackColor = System.Drawing.Color.AliceBlue

            ' For non-node rows, empty cells get the borderless csc style and filled cells get
            ' cs0. Column 1 of such a row gets csb, whose transparent text hides its value.
            For row_r As Integer = gTable.Rows.Fixed To gTable.Rows.Count - 1
                For col_c As Integer = gTable.Cols.Fixed To gTable.Cols.Count - 1
                    If gTable.Rows(row_r).IsNode = False Then
                        If CType(gTable(row_r, col_c), Object).ToString = String.Empty Then
                            gTable.SetCellStyle(row_r, col_c, csc)
                        Else
                            gTable.SetCellStyle(row_r, col_c, cs0)
                            gTable.SetCellStyle(row_r, 1, csb)
                        End If
                    End If
                Next
                gTable.Rows(row_r).Height = 26
            Next
            gTable.Styles.EmptyArea.BackColor = Color.Transparent
            gTable.Redraw = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    'Ket thuc code đổi bàn
#End Region

End Class
