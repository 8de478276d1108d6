' Moves or merges the open bill of one restaurant table into another, switches the form's modes,
' reads and advances counters, and recomputes and re-saves the temporary invoice when discount or
' service-fee fields change. lnkChuyenGopBan_Click opens the transfer panel and stores the source
' area and table in lblKhuVucChon and lblBanChon. GopBan then loads the target table's temporary
' bill into dtInfo, dtItem, dtReturn_Info and dtReturn_Item and folds copies of the source rows in
' through MergeTable. It then rebinds the grids, deletes the source's temporary data and points
' iRow and iCol at the target cell in gTable. The leave and selection handlers all run TinhTien,
' GetControlText, SaveInvoiceTemp(False) and AfterToSave_InvoiceTemp in that order.
Imports sys_Message.ClsMessage
Imports sys_Caption.ClsCaption
Imports sys_InheritsForm
Imports sys_InheritsForm.CStatus_Form
Imports sys_COUNTER
Imports sys_Utility.ClsParameter
Imports sys_Utility
Imports S00_DanhMuc.ClsCustomer
Imports S00_DanhMuc.ClsTable
Imports S04_BanHang.MdBanHang
Imports S07_KhuyenMai.ClsKhuyenMai
Imports System.Drawing
Imports System.Windows
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports sys_ConData
Imports SystemModule

Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

#Region "My control"
    ''' <summary>
    ''' Builds the merged bill in memory, rebinds gItem and gReturn, removes the source's temporary
    ''' invoice, logs the move and relocates the selected table cell; any exception after the first
    ''' validation block is rethrown to the caller.
    ''' </summary>
    Private Sub GopBan()
        Try
            Try
                ' Errors in this inner check are swallowed, so if the combo's data source cannot
                ' be queried, validation falls through to the blank-code check below.
                If cboBanChuyen.aaDataSource.Rows.Count = 0 Then Return
                ' The chosen table code must exist as a Code row in the combo's own list; a
                ' free-typed code that matches nothing stops the merge here.
                If cboBanChuyen.aaDataSource.Select("Code='" + cboBanChuyen.aaValueCode + "'").Length = 0 Then
                    MessageBox.Show("Bàn chọn để chuyển - gộp không hợp lệ!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
            Catch ex As Exception

            End Try

            If cboKhuVucChuyen.aaValueCode.ToString.Trim.Length = 0 OrElse cboBanChuyen.aaValueCode.ToString.Trim.Length = 0 Then
                MessageBox.Show("Khu vực - bàn không được để trống!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            Dim strMBFrom As String
            Dim strMKPFrom As String
            Dim strMBTo As String
            Dim strMKPTo As String

            ' The source table and its return header, read before the target's bill is loaded
            ' (GetData_SaleInvoice_Temp, then SetControlText into txtMaBan and txtMaKV).
            strMBFrom = txtMaBan.aaText
            strMKPFrom = txtMaKV.aaText
            ' The source return header is copied now because the load below is given
            ' dtReturn_Info; the copy is used after the branch to rebuild a header when the target
            ' has none.
            Dim dtReturnInfoTemp As DataTable = dtReturn_Info.Copy()
            ' A different target area means prices may differ, so only this branch offers to
            ' reprice the source items.
            If lblKhuVucChon.Text <> cboKhuVucChuyen.aaValueCode Then

                Dim dtInfoTemp As New DataTable
                ' Source item and return rows are copied before GetData_SaleInvoice_Temp receives
                ' dtItem and dtReturn_Item, so they survive whatever the load puts into those
                ' tables.
                Dim dtItemTemp As DataTable = dtItem.Copy()
                Dim dtReturnItemTemp As DataTable = dtReturn_Item.Copy()

                Call GetData_SaleInvoice_Temp(cboBanChuyen.aaValueCode, cboKhuVucChuyen.aaValueCode, lg, dtInfo, dtItem, dtReturn_Info, dtReturn_Item)

                ' The question is asked only if at least one source item's price for the target
                ' area at the current hour and minute differs from its stored GiaBan.
                Dim bConfirmXXX As Boolean = False
                For Each drTemp As DataRow In dtItemTemp.Rows
                    If GetPrice(drTemp("MaHang"), cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute) <> drTemp("GiaBan") Then
                        bConfirmXXX = True
                        Exit For
                    End If
                Next

                If bConfirmXXX AndAlso MessageBox.Show("Bạn có muốn tính giá theo khu vực mới ?", "Thong Bao", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    For Each drTemp As DataRow In dtItemTemp.Rows
                        ' Repricing recomputes the line: GiaBan 50,000, SoLuong 2, CK 10 gives
                        ' TienHang 100,000, TienCK 10,000, ThanhTien 90,000.
                        drTemp("GiaBan") = GetPrice(drTemp("MaHang"), cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute)
                        Dim dTTim As Double = drTemp("GiaBan") * drTemp("SoLuong")
                        drTemp("TienHang") = dTTim
                        drTemp("TienCK") = dTTim * drTemp("CK") / 100
                        drTemp("ThanhTien") = dTTim - drTemp("TienCK")
                    Next
                End If

                ' When the target had no header row, the form keeps showing the source bill's
                ' header values.
                If dtInfo.Rows.Count > 0 Then
                    drInfo = dtInfo.Rows(0)
                    SetControlText(drInfo, Me)
                End If

                ' Target rows are now in dtItem, so the source copies are added into them rather
                ' than the reverse.
                MergeTable(dtItem, dtItemTemp)
                MergeTable(dtReturn_Item, dtReturnItemTemp)

                ' Target codes are kept for the log; the form fields are then set to the target so
                ' later lookups in gTable use them.
                strMBTo = cboBanChuyen.aaValueCode
                strMKPTo = cboKhuVucChuyen.aaValueCode

                txtMaBan.aaText = cboBanChuyen.aaValueCode
                txtMaKV.aaText = cboKhuVucChuyen.aaValueCode
                txtAreaName.aaText = cboKhuVucChuyen.aaValueName

            Else
                ' Same area: no price check is needed, and only the table changes.
                Dim dtItemTemp As DataTable = dtItem.Copy()
                Dim dtReturnItemTemp As DataTable = dtReturn_Item.Copy()

                Call GetData_SaleInvoice_Temp(cboBanChuyen.aaValueCode, cboKhuVucChuyen.aaValueCode, lg, dtInfo, dtItem, dtReturn_Info, dtReturn_Item)

                If dtInfo.Rows.Count > 0 Then
                    drInfo = dtInfo.Rows(0)
                    SetControlText(drInfo, Me)
                End If

                MergeTable(dtItem, dtItemTemp)
                MergeTable(dtReturn_Item, dtReturnItemTemp)

                strMBTo = cboBanChuyen.aaValueCode
                ' The area is unchanged, so the area code is taken from txtMaKV instead of the
                ' combo.
                strMKPTo = txtMaKV.aaText

                txtMaBan.aaText = cboBanChuyen.aaValueCode

            End If

            ' If merged return lines exist but the target had no return header while the source
            ' did, the source header is reused, rebound to the current bill ID, area and table.
            If dtReturn_Item.Rows.Count > 0 AndAlso dtReturn_Info.Rows.Count = 0 AndAlso dtReturnInfoTemp.Rows.Count > 0 Then
                Dim drMerge As DataRow = dtReturn_Info.NewRow
                drMerge.ItemArray = dtReturnInfoTemp.Rows(0).ItemArray
                drMerge("ID1") = txtID1.aaText

                drMerge("MaKV") = txtMaKV.aaText
                drMerge("MaBan") = txtMaBan.aaText

                dtReturn_Info.Rows.Add(drMerge)
            End If

            ' Redraw is off while the grids are rebound and formatted, so they repaint once at the
            ' end.
            gItem.Redraw = False
            gReturn.Redraw = False

            gItem.DataSource = dtItem
            gReturn.DataSource = dtReturn_Item

            FormatGrid_Item()
            FormatGrid_Return()

            gItem.Redraw = True
            gReturn.Redraw = True

            'Xóa DataTemp
            Delete_SaleInvoiceTemp(lblKhuVucChon.Text, lblBanChon.Text)

            'Ghi log chuyen bàn , gộp bàn
            GhiLogChuyenGopBan(txtID1.aaText, txtID2.aaText, strMBFrom, strMKPFrom, strMBTo, strMKPTo, "GopBan")

            'gan lai mau nen cho o chuyen ve
            SetColorTable(iRow, iCol, -1)
            ' Scans gTable for the target table: rows whose MaKV matches the new area, and columns
            ' from 3 onward that hold table codes. Node rows and empty cells are skipped, and the
            ' first match becomes the selected cell.
            For R As Integer = gTable.Rows.Fixed To gTable.Rows.Count - 1
                If gTable.Rows(R).IsNode Then Continue For
                If IsDBNull(gTable(R, "MaKV")) Then Continue For
                If gTable(R, "MaKV").ToString = String.Empty Then Continue For
                If gTable(R, "MaKV") = txtMaKV.aaText Then
                    For cIndex As Integer = 3 To gTable.Cols.Count - 1
                        If IsDBNull(gTable(R, cIndex)) Then Continue For
                        If gTable(R, cIndex).ToString = String.Empty Then Continue For
                        If gTable(R, cIndex) = txtMaBan.aaText Then
                            iRow = R
                            iCol = cIndex
                            isChuyenGop = True
                            Exit Sub
                        End If
                    Next
                End If
            Next
            ' When no cell matches, isChuyenGop is still set, but iRow and iCol keep their earlier
            ' values.
            isChuyenGop = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Adds each row of dtTemp into dtMerge. The search looks for a row with the same MaHang and
    ''' TrangThai. At equal GiaBan the quantities add and the totals are recomputed: 2 at 30,000
    ''' plus 1 at 30,000 with CK 0 gives 3 and TienHang 90,000.
    ''' </summary>
    Private Sub MergeTable(ByRef dtMerge As DataTable, ByVal dtTemp As DataTable)
        Try
            Dim bFlag As Boolean = False

            For Each drTemp As DataRow In dtTemp.Rows
                bFlag = False
                For Each drMerge As DataRow In dtMerge.Rows
                    If drMerge("MaHang") = drTemp("MaHang") And drMerge("TrangThai") = drTemp("TrangThai") Then
                        ' The search stops at the first row with the same item and status. If that
                        ' row's price differs, the source row is appended as a separate line, even
                        ' when a later row has the same price.
                        If drMerge("GiaBan") <> drTemp("GiaBan") Then
                            Exit For
                        End If
                        drMerge("SoLuong") = drMerge("SoLuong") + drTemp("SoLuong")
                        Dim dTTim As Double = drMerge("GiaBan") * drMerge("SoLuong")
                        drMerge("TienHang") = dTTim
                        drMerge("TienCK") = dTTim * drMerge("CK") / 100
                        drMerge("ThanhTien") = dTTim - drMerge("TienCK")

                        bFlag = True
                        Exit For
                    End If
                Next

                If bFlag = False Then
                    Dim drMerge As DataRow = dtMerge.NewRow
                    drMerge.ItemArray = drTemp.ItemArray
                    ' Appended rows get ID 0 and the current bill's ID1, so they belong to the
                    ' bill being built rather than the one they came from.
                    drMerge("ID") = 0
                    drMerge("ID1") = txtID1.aaText
                    dtMerge.Rows.Add(drMerge)
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Mode Form"

    ''' <summary>
    ''' Sets View mode, loads with the key "nothing" and, if that leaves dtInfo empty, adds a blank
    ''' header row so drInfo is never Nothing for later GetControlText calls.
    ''' </summary>
    Private Sub Newmode()

        Try
            mode = Status_Form.View

            LoadData("nothing")

            If dtInfo.Rows.Count = 0 Then
                drInfo = dtInfo.NewRow
                dtInfo.Rows.Add(drInfo)
            End If

            FillColorGridTable_IsOrder()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub EditMode()

        Try
            mode = Status_Form.Edit
            ' Controls are filled only when the load returns exactly one header row; otherwise
            ' they keep their previous contents.
            LoadData(ID1)

            If dtInfo.Rows.Count = 1 Then
                drInfo = dtInfo.Rows(0)
                SetControlText(drInfo, Me)
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#Region "Tao counter"

    'Counter cho master

    Private Sub aaGetMaDVCS()
        txtID1.aaText = counter.aaGetMaDVCS("HDBanLe")

    End Sub

    Private Sub aaTangMaDVCS()
        Try
            counter.aaGhiTangMaDVCS("HDBanLe")

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' The counter key follows the checked radio button; if none is checked, txtMaHang is left
    ''' unchanged.
    ''' </summary>
    Private Sub GetCongToHangHoa()

        If radThanhPham.Checked = True Then
            txtMaHang.aaText = counter.aaGetCounter("ThanhPham")
        ElseIf radHangHoa.Checked = True Then
            txtMaHang.aaText = counter.aaGetCounter("HangHoa")
        ElseIf radNVT.Checked = True Then
            txtMaHang.aaText = counter.aaGetCounter("NVL")
        End If
    End Sub

    Private Sub TangCongToHangHoa()

        If radThanhPham.Checked = True Then
            counter.aaGhiTangCounter("ThanhPham")
        ElseIf radHangHoa.Checked = True Then
            counter.aaGhiTangCounter("HangHoa")
        ElseIf radNVT.Checked = True Then
            counter.aaGhiTangCounter("NVL")
        End If
    End Sub

    Private Sub aaGetCounter()

        ' The bill number counter is read for the date in dtpNgayHT rather than for the current
        ' date.
        txtID2.aaText = counter.aaGetCounter("HDBanLe", dtpNgayHT.aaValue)

    End Sub

    Private Sub aaTangCounter()
        Try
            counter.aaGhiTangCounter("HDBanLe")

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' If a counter supplied a code, the code box is locked, sdCT is set and focus moves to the
    ''' name; an empty result leaves the code for manual entry.
    ''' </summary>
    Private Sub radHangHoa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radHangHoa.Click, radThanhPham.Click, radNVT.Click
        GetCongToHangHoa()
        If txtMaHang.aaText <> "" Then
            txtMaHang.Enabled = False
            sdCT = True
            txtTenHang_V.Focus()
        Else
            txtMaHang.Enabled = True
            sdCT = False
            txtMaHang.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Changing the customer recomputes the totals with the current amount and percent flags and
    ''' re-saves the temporary invoice; errors are ignored.
    ''' </summary>
    Private Sub cboCustID_aaItemSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMaKH.aaItemSelected
        Try
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            GetControlText(drInfo, Me)

            SaveInvoiceTemp(False)
            AfterToSave_InvoiceTemp(2)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub gItem_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gItem.AfterRowColChange
        Try

        Catch ex As Exception
            Throw New Exception("gItem_AfterRowColChange" & ex.Message)
        End Try
    End Sub


    Private Sub txtDiscount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCK.Leave
        Try

            ' Typing a percentage clears chkSTTien, so TinhTien works from the percent rather than
            ' a fixed amount.
            chkSTTien.Checked = False
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            GetControlText(drInfo, Me)

            SaveInvoiceTemp(False)
            AfterToSave_InvoiceTemp(0)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtCostAmount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTienPhiPhucVu.Leave

        Try
            ' Turns the fee amount into a percent of TienHang: 15,000 on 300,000 gives 5. A zero
            ' TienHang gives infinity in Double, which CDec rejects, so the catch sets the percent
            ' to 0.
            txtPhiPhucVu.aaText = CDec(txtTienPhiPhucVu.aaText * 100 / Convert.ToDouble(CDec(txtTienHang.aaText)))
            ' The checked box marks the amount, not the percent, as the value entered.
            chkSTTienPVu.Checked = True

        Catch ex As Exception
            txtPhiPhucVu.aaText = 0
        End Try
        TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
        GetControlText(drInfo, Me)
        SaveInvoiceTemp(False)
        AfterToSave_InvoiceTemp(0)

    End Sub

    Private Sub txtDiscAmount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTienCK.Leave
        Try
            ' Turns the discount amount into a percent: 20,000 on 400,000 gives 5. A zero TienHang
            ' throws in Decimal division, and the catch then sets 0.
            txtCK.aaText = CDec(txtTienCK.aaText) * 100 / CDec(txtTienHang.aaText)
            chkSTTien.Checked = True
        Catch ex As Exception
            txtCK.aaText = 0
        End Try

        TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
        GetControlText(drInfo, Me)
        SaveInvoiceTemp(False)
        AfterToSave_InvoiceTemp(0)
    End Sub

    'Nghiep vu gop ban
    Private Sub lnkChuyenGopBan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkChuyenGopBan.Click
        Try
            ' With no items and hourly billing off, there is nothing to move, so the click does
            ' nothing.
            If dtItem.Rows.Count = 0 And chkTinhGio.Checked = False Then Exit Sub
            If pnlGopBan.Visible = False Then
                If txtMaKV.aaText = "" Or txtMaBan.aaText = "" Then
                    MsgBox("Bạn chưa chọn bàn. Double click vào lưới khu vực - bàn để chọn bàn cần chuyển.")
                    Exit Sub
                End If

                ' Any line with TrangThai 2 blocks the move; the message says the bill has been
                ' printed for payment.
                For Each dr As DataRow In dtItem.Rows
                    If dr("TrangThai") = 2 Then
                        MsgBox("Bàn đã in thanh toán. Bạn không được phép chuyển đổi bàn.")
                        Exit Sub
                    End If
                Next

                'BEGIN set vi tri pnl
                If GopBan_x = 0 And GopBan_y = 0 Then
                    ' The panel is centred on the form unless a saved position is non-zero.
                    pnlGopBan.Location = New Point((Me.Width / 2) - (pnlGopBan.Width / 2), (Me.Height / 2) - (pnlGopBan.Height / 2))
                Else
                    pnlGopBan.Top = GopBan_y
                    pnlGopBan.Left = GopBan_x
                End If

                'End set

                pnlGopBan.Visible = True
                pnlGopBan.BringToFront()
                ' These labels hold the source area and table that GopBan compares against and
                ' whose temporary data it deletes.
                lblKhuVucChon.Text = txtMaKV.aaText
                lblBanChon.Text = txtMaBan.aaText

                Dim dt As New DataTable
                If radChuyenBan.Checked = True Then
                    ' Transfer mode loads the area list with argument 0 and merge mode with 1. The
                    ' first area is selected and the selection handler is called directly, since
                    ' setting the index here does not go through a user pick.
                    dt = GetCodeName_AreaID(0, lg)

                    cboKhuVucChuyen.aaDataSource = dt
                    If dt.Rows.Count = 0 Then
                        cboKhuVucChuyen.aaSelectIndex = -1
                    Else
                        cboKhuVucChuyen.aaSelectIndex = 0
                    End If

                    Call cboKhuVucChuyen_aaItemSelected(Nothing, Nothing)
                ElseIf rabGopBan.Checked = True Then
                    dt = GetCodeName_AreaID(1, lg)

                    cboKhuVucChuyen.aaDataSource = dt
                    If dt.Rows.Count = 0 Then
                        cboKhuVucChuyen.aaSelectIndex = -1
                    Else
                        cboKhuVucChuyen.aaSelectIndex = 0
                    End If

                    Call cboKhuVucChuyen_aaItemSelected(Nothing, Nothing)
                End If
            Else
                ' A second click while the panel is open only hides it.
                pnlGopBan.Visible = False
            End If
        Catch ex As Exception
            MsgBox("Lỗi." & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub txtCost_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhiPhucVu.Leave
        Try
            ' Editing the percent clears chkSTTienPVu, so the percent drives the fee calculation.
            chkSTTienPVu.Checked = False
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            GetControlText(drInfo, Me)
            SaveInvoiceTemp(False)
            AfterToSave_InvoiceTemp(0)

        Catch ex As Exception

        End Try
    End Sub


    Private Sub gItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim ht As HitTestInfo = gItem.HitTest(e.X, e.Y)

            If ht.Type = HitTestTypeEnum.Cell Then
                ' Right-clicking a row moves the cursor there unless the row is already selected,
                ' which keeps an existing multi-row selection intact.
                If Not gItem.Rows(ht.Row).Selected Then
                    gItem.Row = ht.Row
                End If
            End If
        End If
    End Sub

    Private Sub gDish_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gDish.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim ht As HitTestInfo = gDish.HitTest(e.X, e.Y)

            If ht.Type = HitTestTypeEnum.Cell Then
                If Not gDish.Rows(ht.Row).Selected Then
                    gDish.Row = ht.Row
                End If
            End If
        End If
    End Sub

    Private Sub LinkLabel4_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        pnlTaoMon.Visible = False
    End Sub

    Private Sub lnkTaoMonNhanh_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTaoMonNhanh.LinkClicked
        ' Code generation and positioning run only when the panel is being opened, but the price
        ' grid below is rebuilt on every click.
        If pnlTaoMon.Visible = False Then
            GetCongToHangHoa()
            If txtMaHang.aaText <> "" Then
                txtMaHang.Enabled = False
                sdCT = True
                txtTenHang_V.Focus()
            Else
                txtMaHang.Enabled = True
                sdCT = False
                txtMaHang.Focus()
            End If
            'BEGIN set vi tri pnl
            If TaoMon_x = 0 And TaoMon_y = 0 Then
                pnlTaoMon.Location = New Point((Me.Width / 2) - (pnlTaoMon.Width / 2), (Me.Height / 2) - (pnlTaoMon.Height / 2))

            Else
                pnlTaoMon.Top = TaoMon_y
                pnlTaoMon.Left = TaoMon_x

            End If
        End If
        pnlTaoMon.Visible = Not pnlTaoMon.Visible
        pnlTaoMon.BringToFront()
        txtMaHang.Focus()
        'dtPriceDish
        Dim strSQL As String
        ' No product has the code 'nothing', so this query returns an empty table with the price
        ' table's columns to use as an entry template.
        strSQL = "select * from dbo.S00T_BangGia where MaHang = 'nothing'"
        dtPriceDish = obj.ExecQuery_ReturnTable(strSQL)
        Dim dr As DataRow
        dr = dtPriceDish.NewRow
        ' Every column from index 1 is set to 0 in the single template row; column 0 is left at
        ' its default.
        For i As Int16 = 1 To dtPriceDish.Columns.Count - 1
            dr(i) = 0
        Next
        dtPriceDish.Rows.Add(dr)
        gPrice.DataSource = dtPriceDish
        gPrice.Cols(0).Width = 30
        ' Column 1 is hidden by zero width; the price columns start at index 2.
        gPrice.Cols(1).Width = 0
        Dim dtPriceName As Object = GetPriceName()
        For j As Int16 = 0 To dtPriceName.Rows.Count - 1
            ' Each price-list name fills the caption of one column, in row order, starting at
            ' column 2.
            gPrice.Cols(j + 2).Caption = dtPriceName.Rows(j)("TenBG_V")
            gPrice.Cols(j + 2).Width = 80
        Next
    End Sub

End Class
