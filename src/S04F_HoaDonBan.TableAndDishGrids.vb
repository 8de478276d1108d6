' Drives a table-service sales screen: clicking a table loads that table's bill into the form or
' starts a new one, and the dish list is grouped into collapsible sections with a price readout.
' gTable_MouseDown first saves the bill already on screen as a temporary bill. It then fills the
' shared tables dtInfo, dtItem, dtReturnInfo and dtReturnItem for the clicked area and table, and
' rebinds the item and return grids to them. The dish handlers build the grouping after each
' refresh, toggle groups on click, and list every price-list value of the clicked dish in lblGia.
Imports sys_InheritsForm.CStatus_Form
Imports sys_Utility.sys_Utility
Imports sys_COUNTER
Imports POSReport.Report
Imports C1.Win.C1FlexGrid
Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

    Private Sub gTable_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gTable.MouseDown
        Try
            pnlSoLuongTra.Visible = False
            ' Row 0 means the header or no selection, and node rows are group captions rather than
            ' tables, so neither can open a bill.
            If gTable.Row <= 0 Then Exit Sub
            If gTable.Rows(gTable.Row).IsNode Then Exit Sub
            ' Trường hợp sửa hóa đơn tạm
            If bReloadCT = False Then
                ' The bill currently shown is kept before another table replaces it. This only
                ' happens when it has an ID, an info row, and at least one item, one returned item
                ' or timed billing.
                If txtID1.aaText <> "" Then
                    If dtInfo.Rows.Count > 0 And (dtItem.Rows.Count > 0 Or dtReturnItem.Rows.Count > 0 Or chkTinhGio.Checked = True) Then
                        LuuHoaDon_Tmp(False)
                        LuuHoaDon_Tmp_AfterSave(False)
                    End If
                End If
            End If

            'trường hợp click vào lưới bàn
            If gTable(gTable.Row, gTable.Col).ToString <> String.Empty Then
                ' This is the entry time for a new bill; the edit branch below overwrites it with
                ' the stored Field3 value.
                lblGioVao.Text = "Giờ vào: " & Format(Date.Now, "dd/MM/yyyy HH:mm")
                ' The clicked cell is remembered so SetColorTable can recolour this table later.
                iTableCol = gTable.Col : iTableRow = gTable.Row
                ' The area code comes from the row's MaKV column and the table code is the clicked
                ' cell's text. Both together select the bill data loaded into the four shared
                ' tables.
                GetData(gTable(gTable.Row, "MaKV"), gTable(gTable.Row, gTable.Col), dtInfo, dtItem, dtReturnInfo, dtReturnItem)

                ' No stored row for this table, so a fresh bill is prepared.
                If dtInfo.Rows.Count = 0 Then ' trường hợp không có trạng thái trống
                    ' Controls are reset and the unit and counter values are fetched first, so the
                    ' table, area and default values written below come after that reset.
                    mode = Status_Form.AddNew
                    RefreshDataControl()
                    aaGetMaDVCS()
                    aaGetCounter()

                    txtMaKV.aaText = gTable(gTable.Row, "MaKV")
                    txtMaBan.aaText = gTable(gTable.Row, gTable.Col)
                    txtAreaName.aaText = gTable(gTable.Row, "TenKV")

                    txtCK.Enabled = True
                    txtTienCK.Enabled = True
                    cboThueSuat.Enabled = True
                    txtTamUng.Enabled = True
                    txtPhiPhucVu.Enabled = True
                    txtTienPhiPhucVu.Enabled = True

                    ' Kiểm tra trạng thái khác đã thanh toán thì disable
                    If txtTrangThai.aaText = 2 Then  'Đã thanh toán
                        SetEnableControl(False, Me)
                    Else
                        SetEnableControl(True, Me)
                    End If

                    txtTienTraLai.aaText = 0

                    ' The configured defaults are applied for extra minutes, discount, payment
                    ' type, service fee and tax rate.
                    txtField2.aaText = GiaTrimacDinhPhutThem
                    txtCK.aaText = GiaTriMacDinhCK
                    cboLoaiThanhToan.aaValueCode = GiaTriMacDinhLoaiTT
                    txtPhiPhucVu.aaText = GiaTriMacDinhPhiPhucVu
                    cboThueSuat.aaValueCode = GiaTriMacDinhThueSuat

                    ' Set data dữ liệu đang xử lý chọn bàn chuẩn bị gọi món
                    dtInfo.Rows.Clear()
                    ' A single blank info row is added so that the next table click sees
                    ' dtInfo.Rows.Count > 0 and can save this bill once items are ordered.
                    drInfo = dtInfo.NewRow
                    dtInfo.Rows.Add(drInfo)
                    dtItem.Rows.Clear()
                    dtReturnInfo.Rows.Clear()
                    dtReturnItem.Rows.Clear()

                    ' The timing question is asked only when both settings equal 1.
                    If (TinhGioKhiChonBan = 1 And isTinhTienGio = 1) Then
                        If MessageBox.Show("Bạn có muốn tính giờ cho bàn vừa chọn?", "Thong Bao", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            chkTinhGio.Checked = True
                            chkTinhGio.Enabled = False
                            'Xét giờ mac dinh theo NgayHeThong
                            dtpNgayVao.aaValue = Now
                            ' Hour and minute are stored as separate numbers. At 14:05 they give
                            ' 14 and 5, so the label below reads "14:5".
                            txtGioVao.aaText = Now.Hour
                            txtPhutVao.aaText = Now.Minute

                            'Gán ngày giờ ra vao theo giá trị txt dtp Gio Phut
                            dtpNgayVao1.aaValue = dtpNgayVao.aaValue
                            txtGioVao1.aaText = txtGioVao.aaText
                            txtPhutVao1.aaText = txtPhutVao.aaText

                            lblNgayGioVao.Text = "Ngày giờ vào: " & Format(dtpNgayVao.aaValue, "dd/MM/yyyy") & "   " & txtGioVao.aaText & ":" & txtPhutVao.aaText
                            ' The total is computed before the control values are collected and
                            ' saved, so the temporary bill already holds the timed amount.
                            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                            ' Lưu Hóa Đơn tạm
                            GetDataControl()
                            LuuHoaDon_Tmp(False)
                            LuuHoaDon_Tmp_AfterSave(False)
                        Else
                            chkTinhGio.Checked = False
                        End If
                    End If
                ElseIf dtInfo.Rows.Count = 1 Then

                    ' Trường hợp hóa đơn tính tiền vào/ra bỏ trống 
                    mode = Status_Form.Edit
                    txtAreaName.aaText = gTable(gTable.Row, "TenKV")
                    ' hoa don dung dang xu ly
                    drInfo = dtInfo.Rows(0)
                    ' The stored row is copied into the form's controls.
                    SetDataToControl(drInfo, Me)
                    txtTienTraLai.aaText = 0
                    lblGioVao.Text = "Giờ vào: " & Format(drInfo("Field3"), "dd/MM/yyyy HH:mm")
                    SetColorTable(iTableRow, iTableCol, drInfo("TrangThai"))
                    If txtTrangThai.aaText = 2 Then
                        ' For a paid bill, service fee and discount stay editable only while
                        ' LnkSuaCKSauKhiInHD is enabled.
                        txtPhiPhucVu.Enabled = LnkSuaCKSauKhiInHD.Enabled
                        txtTienPhiPhucVu.Enabled = LnkSuaCKSauKhiInHD.Enabled
                        txtCK.Enabled = LnkSuaCKSauKhiInHD.Enabled
                        txtTienCK.Enabled = LnkSuaCKSauKhiInHD.Enabled
                    Else
                        txtPhiPhucVu.Enabled = True
                        txtTienPhiPhucVu.Enabled = True
                        txtCK.Enabled = True
                        txtTienCK.Enabled = True
                    End If

                    'Lấy thông tin khách hàng theo mã thẻ VIP
                    ' Only the first card with this code is used. If nothing matches, the customer
                    ' fields are reset as for a bill without a card.
                    Dim Rows As DataRow() = {}
                    ' A blank card code skips the lookup, which leaves the array empty and takes
                    ' the reset branch.
                    If txtMaTheVip.aaText.Trim.Length > 0 Then
                        Rows = dtDSTheVip.Select("MaThe='" & txtMaTheVip.aaText & "'")
                    End If
                    If Rows.Length > 0 Then
                        txtTenKH1.aaText = Rows(0)("TenKH").ToString()
                        txtDiaChi1.aaText = Rows(0)("DiaChi").ToString
                        txtDienThoai1.aaText = Rows(0)("DienThoai").ToString()
                        dtpNgayPhatHanh.aaValue = CType(Rows(0)("NgayPhatHanh"), Date)
                        dtpNgayHetHan.aaValue = CType(Rows(0)("NgayHetHan"), Date)
                        chkSuDung01.aaChecked = CType(Rows(0)("SuDung"), Boolean)
                        txtMucChietKhau.aaText = Rows(0)("MucChietKhau").ToString()
                        txtDiemTichLuy.aaText = Rows(0)("DiemTichLuy").ToString()
                    Else
                        txtTenKH1.aaText = ""
                        txtDiaChi1.aaText = ""
                        txtDienThoai1.aaText = ""
                        dtpNgayPhatHanh.aaValue = New Date(1900, 1, 1) 'SET ngày =0
                        dtpNgayHetHan.aaValue = New Date(1900, 1, 1)
                        chkSuDung01.aaChecked = False
                        txtMucChietKhau.aaText = 0
                        txtDiemTichLuy.aaText = 0
                    End If

                    ' The entry-time label and the timing lock are refreshed only when timed
                    ' billing is on.
                    If isTinhTienGio = 1 Then
                        'Hiển thị ngày giờ vào
                        lblNgayGioVao.Text = "Ngày giờ vào: " & Format(dtpNgayVao.aaValue, "dd/MM/yyyy") & " " & txtGioVao.aaText & ":" & txtPhutVao.aaText
                        chkTinhGio.Enabled = False
                        ' Kiểm tra trạng thái khác đã thanh toán thì disable
                        If txtTrangThai.aaText = 2 Then  'Đã thanh toán
                            SetEnableControl(False, Me)
                        Else
                            SetEnableControl(True, Me)
                        End If
                    End If
                End If

                ' Drawing is suspended on both grids while they are rebound and formatted, then
                ' resumed, so the grids are not repainted midway through rebinding.
                gItem.Redraw = False
                gReturn.Redraw = False
                gItem.DataSource = dtItem
                FormatGrid_Item()
                gReturn.DataSource = dtReturnItem
                FormatGrid_Return()
                gItem.Redraw = True
                gReturn.Redraw = True

                ' The caption shows "table - area".
                Label6.Text = txtMaBan.aaText & " - " & txtAreaName.aaText
            End If
            ' Together with the check below, timing stays locked once it is on and is unlocked
            ' when it is off.
            If chkTinhGio.Checked = True Then
                chkTinhGio.Enabled = False
            End If
            ' For an unpaid bill, the time fields follow LnkChoSuaNgayVaoTienGio; a paid bill
            ' locks them.
            If txtTrangThai.aaText <> 2 Then  'Chưa thanh toán
                EnableTienGio(LnkChoSuaNgayVaoTienGio.Enabled)
            Else
                EnableTienGio(False)
            End If

            If chkTinhGio.Checked = False Then
                chkTinhGio.Enabled = True
            End If
            ' The change owed to the customer is recomputed by calling the handler directly with
            ' no sender or arguments.
            txtTienKhachDua_aaTextChanged(Nothing, Nothing)
            ' The dish entry is cleared and focused with quantity 1, ready for the next order on
            ' this table.
            txtDishID.aaValueCode = ""
            txtDishID.aaText = ""
            txtDishID.Focus()
            txtQty.aaText = 1
        Catch ex As Exception
            ' Any failure during the table switch is shown in a message box, and the form keeps
            ' whatever state it reached.
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub gDish_AfterDataRefresh(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles gDish.AfterDataRefresh
        Try
            Dim strFormat As String = "{0}"
            ' Rows are grouped into node rows by column 2 with no aggregate, and "{0}" makes each
            ' caption the group's value.
            gDish.Subtotal(AggregateEnum.None, 0, 2, 8, strFormat)
            ' The outline is shown down to level 1.
            gDish.Tree.Show(1)
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub gDish_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gDish.Click
        Try
            ' Negative rows and group nodes below the header are rejected. The check that follows
            ' also covers row 0 if it is a node.
            If gDish.Row < 0 OrElse (gDish.Row > 0 AndAlso gDish.Rows(gDish.Row).IsNode) Then Exit Sub
            Dim rowIndex As Row
            rowIndex = gDish.Rows(gDish.Row())
            If rowIndex.IsNode Then
                Exit Sub
            End If
            ' The dish's price row is looked up by MaHang; a dish that has no price row leaves
            ' lblGia unchanged.
            Dim Rows As DataRow() = dtListPrice.Select("MaHang = '" + gDish(gDish.Row, "MaHang") + "'")
            If Rows.Length = 0 Then Exit Sub

            Dim strRow As String = Rows(0)("MaHang") & " - " & Rows(0)("TenHang") + ", "
            Dim strValue As String = "0"
            ' dtPriceCol lists the price lists, and each one's MaBG names a column in the price
            ' row. An empty value shows as 0; otherwise it gets thousands separators, so 25000
            ' becomes "25,000" under an en-US culture.
            For i As Integer = 0 To dtPriceCol.Rows.Count - 1
                If Rows(0).Item(dtPriceCol.Rows(i)("MaBG")).ToString.Length = 0 Then
                    strValue = "0"
                Else
                    strValue = Format(Rows(0).Item(dtPriceCol.Rows(i)("MaBG")), "#,##0").ToString
                End If
                strRow += dtPriceCol.Rows(i)("TenBG_V") & ": " & strValue & ", "
            Next
            ' The trailing ", " is cut off. With no price lists this leaves just "code - name".
            lblGia.Text = strRow.Substring(0, strRow.Length - 2)
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub gDish_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gDish.MouseClick
        Try
            If gDish.Row < 0 Then Exit Sub
            Dim rowIndex As Row
            rowIndex = gDish.Rows(gDish.Row())
            If rowIndex.IsNode Then
                ' Clicking a group node flips it between expanded and collapsed.
                If rowIndex.Node.Expanded = False Then
                    rowIndex.Node.Expanded = True
                Else
                    rowIndex.Node.Expanded = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
 
End Class
