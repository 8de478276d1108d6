' Drives the sales-invoice screen: its panel toggles, kitchen-ticket printing, bill printing,
' final save, promotions, quick report and shortcut keys. On load, LoadData runs and NewMode binds
' dtInfo, dtItem and the return tables to the grids. Each item row and the invoice header carry a
' TrangThai value. Kitchen printing moves items from 0 to 1, and bill printing sets every live
' item and the header to 2. The other handlers check that value before they allow discounts,
' reprints or saves. Most actions call TinhTien, then LuuHoaDon_Tmp and LuuHoaDon_Tmp_AfterSave,
' so the temporary invoice tables match the screen before and after each print.
Imports C1.Win.C1FlexGrid

Imports System.Data.SqlClient
Imports sys_ConData.sys_ConData
Imports sys_ExportExcel.sys_ExportExcel
Imports sys_Utility.sys_Utility
Imports sys_InheritsForm.CStatus_Form

Imports S04_BanHang.MdBanHang
Imports S00_DanhMuc.MdMain

Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

#Region " Other "
    ''' <summary>
    ''' Sums SoLuong over the live dtItem rows whose MaHang matches the argument without regard to
    ''' case and whose KhuyenMai flag is true. For example, rows (A, 2, promo), (a, 1, promo) and
    ''' (A, 3, no promo) give 3 for "A". Returns 0 when nothing matches.
    ''' </summary>
    Private Function TinhTongSLDaKhuyenMai(ByVal MaHang As String) As Double
        Try
            TinhTongSLDaKhuyenMai = 0
            For Each drCT As DataRow In dtItem.Rows
                ' Deleted and detached rows are skipped, because reading Item on a deleted row
                ' raises an exception.
                If drCT.RowState <> DataRowState.Deleted And _
                   drCT.RowState <> DataRowState.Detached Then
                    If drCT.Item("MaHang").ToString.ToLower = MaHang.ToLower And drCT.Item("KhuyenMai") = True Then
                        TinhTongSLDaKhuyenMai += drCT.Item("SoLuong")
                    End If
                End If
            Next
            Return TinhTongSLDaKhuyenMai
        Catch Err As Exception
            Throw Err
        End Try
    End Function
    ''' <summary>
    ''' Reloads the invoice tables, creates a fresh header row if none came back, then rebinds and
    ''' reformats both item grids and repaints the table map.
    ''' </summary>
    Private Sub NewMode()
        Try
            GetData("Nothing", dtInfo, dtItem, dtReturnInfo, dtReturnItem, False)
            ' A new header is built only when GetData returns no info row. aaGetMaDVCS and
            ' aaGetCounter run on drInfo before it is added to dtInfo.
            If dtInfo.Rows.Count = 0 Then
                RefreshDataControl()
                mode = Status_Form.AddNew
                drInfo = dtInfo.NewRow

                aaGetMaDVCS()
                aaGetCounter()
                dtInfo.Rows.Add(drInfo)

            End If

            ' Redraw stays off while the DataSource is swapped and the grids are formatted, so
            ' they repaint once instead of after every change.
            gItem.Redraw = False
            gReturn.Redraw = False

            gItem.DataSource = dtItem
            FormatGrid_Item()
            gReturn.DataSource = dtReturnItem
            FormatGrid_Return()

            gItem.Redraw = True
            gReturn.Redraw = True
            ' The caption shows the table code and the area name, joined by " - ".
            Label6.Text = txtMaBan.aaText + " - " + txtAreaName.aaText
            ToMauBanTrenLuoi()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Sự kiện click nút panel"
    ''' <summary>
    ''' Toggles the extra-options panel and places it either at its stored position or at the centre
    ''' of the form.
    ''' </summary>
    Private Sub btnMoRong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoRong.Click
        pnlMoRong.Visible = Not pnlMoRong.Visible

        ' A stored position of (0, 0) counts as unset, so the panel is centred. For example, a
        ' form 1000 wide with a panel 400 wide gives Left = 500 - 200 = 300.
        If MoRong_x = 0 And MoRong_y = 0 Then
            pnlMoRong.Location = New Point(Me.Width / 2 - pnlMoRong.Width / 2, Me.Height / 2 - pnlMoRong.Height / 2)
        Else
            pnlMoRong.Top = MoRong_y
            pnlMoRong.Left = MoRong_x
        End If
        pnlMoRong.BringToFront()
    End Sub
    ''' <summary>
    ''' Places the VIP-card panel first and toggles it afterwards. Focus then follows the new
    ''' visibility: the card code box when the panel is shown, the dish entry box when it is hidden.
    ''' </summary>
    Private Sub btnTheVip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTheVip.Click
        If TheVip_x = 0 And TheVip_y = 0 Then
            panTheVip.Location = New Point(Me.Width / 2 - panTheVip.Width / 2, Me.Height / 2 - panTheVip.Height / 2)
        Else
            panTheVip.Top = TheVip_y
            panTheVip.Left = TheVip_x
        End If

        panTheVip.BringToFront()
        panTheVip.Visible = Not panTheVip.Visible

        If panTheVip.Visible = True Then
            txtMaTheVip1.Focus()
        ElseIf panTheVip.Visible = False Then
            txtDishID.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Prints the kitchen ticket for items not yet sent, then marks them as sent and recolours the
    ''' table.
    ''' </summary>
    Private Sub btnInCheBien_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInCheBien.Click
        Try
            If dtItem.Rows.Count = 0 Then
                MsgBox("Bạn chưa chọn món, nhấp đôi chuột vào món để chọn!")
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            ' Totals are recomputed so that the first temporary save, which the ticket is written
            ' from, holds current amounts.
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)

            'Lưu lại dữ liệu 
            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(False)

            ' The process stops here if the ticket cannot be written, so no item status is
            ' changed.
            If WriteXML_PhieuCheBien(False) = False Then Exit Sub

            'Nếu có món nào mới được chọn là được.
            Dim iCounter As Boolean = False
            ' Only items still at status 0 move to 1. iCounter records whether at least one item
            ' moved.
            For Each dr As DataRow In dtItem.Rows
                If dr.RowState <> DataRowState.Deleted And _
                   dr.RowState <> DataRowState.Detached Then
                    If dr.Item("TrangThai") = 0 Then
                        dr.Item("TrangThai") = 1
                        iCounter = True
                    End If
                End If

            Next
            ' The header moves to 1 only from 0, so a table already billed at 2 keeps its status.
            If iCounter = True AndAlso txtTrangThai.aaText = 0 Then
                txtTrangThai.aaText = 1
                dtInfo.Rows(0).Item("TrangThai") = 1
            End If

            ' flagChonBanNhanh selects the quick-pick recolour by area and table code, and it is
            ' reset after use. Otherwise the cell at iTableRow and iTableCol is recoloured.
            If flagChonBanNhanh = True Then
                ToMau01BanTrenLuoi(txtMaKV.aaText, txtMaBan.aaText, txtTrangThai.aaText)
                flagChonBanNhanh = False
            Else
                SetColorTable(iTableRow, iTableCol, txtTrangThai.aaText)
            End If

            ' The second save stores the new item and header statuses.
            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(False)

            Me.Cursor = Cursors.Default
            txtDishID.Focus()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Không xuất được phiếu chế biến. Đề nghị vào Danh Mục Nhóm Món để kiểm tra lại dữ liệu hoặc máy in!" + vbNewLine + ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Prints the payment bill. It checks the preconditions, reserves an unused invoice number
    ''' inside a transaction, prints, marks everything as billed at 2 and saves again.
    ''' </summary>
    Public Sub btnF9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF9.Click
        Try

            ' When LnkInCheBienRoiInThanhToan is enabled, any item still at 0 blocks the bill
            ' until the kitchen ticket has been printed.
            If LnkInCheBienRoiInThanhToan.Enabled = True AndAlso dtItem.Select("TrangThai = 0").Length > 0 Then
                MessageBox.Show("User phải in chế biến trước khi in hóa đơn.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim drow() As DataRow
            If dtItem.Rows.Count = 0 Then Exit Sub
            ' Unless reprinting is allowed, at least one item must not already be at 2.
            If Not LnkChoInLaiPhieu.Enabled Then
                drow = dtItem.Select("TrangThai<>2")
                If drow.Length = 0 Then
                    MsgBox("Bạn chưa chọn món, nhấp đôi chuột vào món để chọn!", , "RalneTix")
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            End If

            ' txtField1 acts as a print counter. A blank value becomes 0 before the increment, so
            ' "" gives 1 and "2" gives 3.
            If txtField1.aaText.Trim.Length = 0 Then txtField1.aaText = 0
            txtField1.aaText = CInt(IIf(IsDBNull(txtField1.aaText), 0, txtField1.aaText)) + 1

            'Nếu tính giờ, yêu cầu nhập món phục vụ
            If chkTinhGio.Checked = True AndAlso dtItem.Select("MaHang = 'TienGio'").Length = 0 Then
                MessageBox.Show("Bạn chưa tính tiền giờ cho bàn(phòng) đang chọn.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Cursor = Cursors.Default
                Return
            End If

            'GOI THỦ TỤC ĐỂ CỘNG THÊM 1 SỐ VÀO BẢNG SỐ THỨ TỰ
            Me.Cursor = Cursors.WaitCursor
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            ' The number search runs inside obj's transaction. It only happens while the header is
            ' not yet at 2, so a reprinted bill keeps its number.
            obj.BeginTransaction()
            If dtInfo.Rows(0)("TrangThai") <> 2 Then
                Dim i As Integer = 0
                Dim dt1 As DataTable
                Dim dt2 As DataTable
                ' Each pass calls aaGetCounter and checks txtID2 first against billed rows in the
                ' temporary table, then against the main table. The loop exits when neither table
                ' holds that number, and otherwise calls aaTangCounter and tries again. Because i
                ' runs from 0 to 5, there are at most six passes. For example, if the number is
                ' taken in the temporary table on pass one and free on pass two, the loop ends
                ' there.
                Do
                    aaGetCounter()
                    obj.Add_NewCommand("Select top 1 * from S04T_HOADONBAN_INFO_tmp where ID2 = @ID2 and TrangThai = 2", cmdType.text)
                    obj.Add_MyParametersCommand("@ID2", SqlDbType.NVarChar, txtID2.aaText)
                    dt1 = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
                    If dt1.Rows.Count > 0 Then 'Nếu đã tồn tại 1 hóa đơn với số này thì tăng lên
                        aaTangCounter()
                    ElseIf dt1.Rows.Count = 0 Then 'RÕ ràng số hóa đơn trong bảng Tmp chưa có thì lồng câu điều kiện vào tiếp, lấy số hóa đơn trong bảng chính xem có chưa
                        obj.Add_NewCommand("Select top 1 * from S04T_HOADONBAN_INFO where ID2 = @ID2", cmdType.text)
                        obj.Add_MyParametersCommand("@ID2", SqlDbType.NVarChar, txtID2.aaText)
                        dt2 = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
                        If dt2.Rows.Count <= 0 Then
                            Exit Do
                        Else 'Nếu đã có hóa đơn thì tăng lên
                            aaTangCounter()
                        End If
                    End If
                    i += 1
                Loop While (i <= 5)
            End If
            obj.CommitTransaction()

            'Lưu lại dữ liệu 
            LuuHoaDon_Tmp(False)

            'in hóa đơn thanh toán
            If Message_InHoaDon = 1 Then
                Dim iAns As Int32 = MessageBox.Show("BẠN CÓ MUỐN IN HÓA ĐƠN ? " + vbNewLine + "Chọn Yes: In hóa đơn và lưu." + vbNewLine + "Chọn No: Không in hóa đơn và lưu." + vbNewLine + "Chọn Cancel: Bỏ qua 2 trường hợp trên.", "RalneTix", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If iAns = Windows.Forms.DialogResult.Yes Then
                    If WriteXML_PhieuThanhToan(False) = False Then Exit Sub
                ElseIf iAns = Windows.Forms.DialogResult.No Then
                ElseIf iAns = Windows.Forms.DialogResult.Cancel Then
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            Else 'in hóa đơn và lưu phiếu
                If WriteXML_PhieuThanhToan(False) = False Then Exit Sub
            End If

            ' GioInBill is written only if the column exists and is still null, so a reprint keeps
            ' the time of the first print.
            If dtInfo.Columns.IndexOf("GioInBill") >= 0 Then
                If IsDBNull(dtInfo.Rows(0).Item("GioInBill")) Then
                    dtInfo.Rows(0).Item("GioInBill") = Date.Now
                End If
            End If

            'True là để cộng thêm 1 vào hóa đơn. Lưu lại số hóa đơn để in
            LuuHoaDon_Tmp(True)

            LuuHoaDon_Tmp_AfterSave(False)

            ' Every live item is set to 2 before the save, so later kitchen prints and discount
            ' checks treat these items as billed.
            For Each dr As DataRow In dtItem.Rows
                If dr.RowState <> DataRowState.Deleted And _
                   dr.RowState <> DataRowState.Detached Then
                    dr.Item("TrangThai") = 2
                End If
            Next
            txtTrangThai.aaText = 2

            If flagChonBanNhanh = True Then
                ToMau01BanTrenLuoi(txtMaKV.aaText, txtMaBan.aaText, 2)
                flagChonBanNhanh = False
            Else
                SetColorTable(iTableRow, iTableCol, 2)
            End If

            ' Each return header takes the invoice's ID2, so returns stay tied to the number
            ' reserved above.
            For Each dr As DataRow In dtReturnInfo.Rows
                dr.Item("ID2") = dtInfo.Rows(0).Item("ID2")
            Next
            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(False)
            ' Once the bill is at 2, the service-fee and discount fields are editable only when
            ' LnkSuaCKSauKhiInHD is enabled.
            If txtTrangThai.aaText = 2 Then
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

            Me.Cursor = Cursors.Default
            txtDishID.Focus()
            ' When LuuPhieuKhiInHD is 1, printing goes straight on to the final save in
            ' btnF4_Click.
            If LuuPhieuKhiInHD = 1 Then
                btnF4_Click(Nothing, Nothing)
            End If

        Catch ex As Exception
            obj.RollBackTransaction()
            Me.Cursor = Cursors.Default
            MsgBox("Không xuất được phiếu thanh toán. Đề nghị vào Danh Mục Khu Vực để kiểm tra lại dữ liệu hoặc máy in!" + vbNewLine + ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Finalises the invoice. It sets the advance payment, validates, fills default header values,
    ''' saves the permanent invoice, then refreshes and clears the table selection.
    ''' </summary>
    Private Sub btnF4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF4.Click
        Try
            ' When GhiNhanCongNo is 0, the advance equals the total. Otherwise txtField4 is capped
            ' at the total: with a total of 100, 150 gives 100 and 60 gives 60. An empty txtField4
            ' leaves txtTamUng as it was.
            If GhiNhanCongNo = 0 Then
                txtTamUng.aaText = txtTongTien.aaText
            Else
                If txtField4.aaText.Length > 0 AndAlso CDbl(txtField4.aaText) >= CDbl(txtTongTien.aaText) Then
                    txtTamUng.aaText = txtTongTien.aaText
                ElseIf txtField4.aaText.Length > 0 AndAlso CDbl(txtField4.aaText) < CDbl(txtTongTien.aaText) Then
                    txtTamUng.aaText = txtField4.aaText
                End If
            End If
            ' Any non-empty message from CheckDataBeforeToSave cancels the save before anything is
            ' written.
            Dim sMsg As String = CheckDataBeforeToSave()
            If sMsg <> "" Then
                MessageBox.Show(sMsg)
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor

            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            dtInfo.Rows(0).Item("GioLuuPhieu") = Date.Now
            ' KhoaSo is cleared and the save time is stamped on the header row before LuuHoaDon
            ' reads it.
            dtInfo.Rows(0).Item("KhoaSo") = False
            dtInfo.Rows(0).Item("TamUng") = txtTamUng.aaText

            ' A blank payment type defaults to "TM", and a blank customer defaults to "KhachLe",
            ' on both the invoice and the first return header.
            If dtInfo.Rows(0).Item("LoaiThanhToan").ToString.Trim.Length = 0 Then
                dtInfo.Rows(0).Item("LoaiThanhToan") = "TM"
            End If
            If dtInfo.Rows(0).Item("MaKH").ToString.Trim.Length = 0 Then
                dtInfo.Rows(0).Item("MaKH") = "KhachLe"
            End If
            If dtReturnInfo.Rows.Count > 0 AndAlso dtReturnInfo.Rows(0).Item("MaKH").ToString.Trim.Length = 0 Then
                dtReturnInfo.Rows(0).Item("MaKH") = "KhachLe"
            End If
            LuuHoaDon()

            ' After the save, the screen is refreshed and the selected area and table are cleared,
            ' so the next invoice starts empty.
            LnkRefresh_LinkClicked(Nothing, Nothing)

            txtMaKV.aaText = ""
            txtMaBan.aaText = ""
            Label6.Text = "-"

            Me.Cursor = Cursors.Default
            txtDishID.Focus()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Lỗi:" + vbNewLine + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the promotion picker. It refuses when items are already billed and the user lacks
    ''' LnkSuaCKSauKhiInHD, or when dtCTKM is empty.
    ''' </summary>
    Private Sub btnKMai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKMai.Click
        Try
            If dtItem.Select("TrangThai = 2").Length > 0 AndAlso LnkSuaCKSauKhiInHD.Enabled = False Then
                MessageBox.Show("User đăng nhập không đủ quyền " + vbNewLine + "  để chiết khấu sau khi bàn đã in hóa đơn.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If dtCTKM.Rows.Count = 0 Then
                MessageBox.Show("Rất tiếc, không có chương trình khuyến mãi trong thời điểm hiện tại.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            ElseIf dtCTKM.Rows.Count >= 1 Then
                ' The header and width arguments are pipe-separated lists in matching order. The
                ' preselected ID1 is passed only when exactly one program exists; otherwise an
                ' empty string is passed.
                sfCTKM.A_LoadInfo(dtCTKM, "Ưu tiên|ID1|Mã KM|Tên KM|Ngày BD|Đến hết ngày|Loại KM|Tên loại KM", _
                     "70|0|100|150|100|100|0|250", _
                     "CHON CHUONG TRINH KHUYEN MAI", IIf(dtCTKM.Rows.Count = 1, dtCTKM.Rows(0).Item("ID1"), ""), _
                    "ID1|ID2|TenKM|TenLoaiKM", "dd/MM/yyyy", "#,##0.##")
                sfCTKM.ShowDialog()
            End If
            txtDishID.Focus()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" + ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Prints the quick report for the current user and day. It combines two GetReport_Fast results
    ''' and the company info into one DataSet for a FastReport template.
    ''' </summary>
    Public Sub btnF8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF8.Click
        Try
            If MessageBox.Show("Bạn có muốn xuất báo cáo nhanh không?", "RalneTix", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            Dim dtBaoCao As New DataTable
            Dim dtBaoCao2 As New DataTable
            Dim ds As New DataSet
            Dim dt As New DataTable
            GetCompany_Info(dt)

            dtBaoCao = GetReport_Fast(Date.Now, strNVDangNhap, 0)
            dtBaoCao2 = GetReport_Fast(Date.Now, strNVDangNhap, 1)
            ' No detail rows (mode 1) means nothing is printed. An empty summary (mode 0) instead
            ' gets one blank row, so the Info band still has a row.
            If dtBaoCao2.Rows.Count = 0 Then
                MessageBox.Show("Không có dữ liệu xuất báo cáo.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If dtBaoCao.Rows.Count = 0 Then
                Dim drNew As DataRow = dtBaoCao.NewRow
                dtBaoCao.Rows.Add(drNew)
            End If
            ' The names Info, Item and DiaChi are the data source names that the loop below looks
            ' up in the .frx template, and each one is enabled by that name.
            dtBaoCao.TableName = "Info"
            dtBaoCao2.TableName = "Item"
            dt.TableName = "DiaChi"
            ds.Tables.Add(dtBaoCao)
            ds.Tables.Add(dtBaoCao2)

            ds.Tables.Add(dt)

            Dim rptBaoCao As FastReport.Report
            rptBaoCao = New FastReport.Report
            Dim ReportName As String = Application.StartupPath + "\BaoCao\Reports\rptGetReport_Fast.frx"
            rptBaoCao.Load(ReportName)

            rptBaoCao.RegisterData(ds)
            Dim iLoop As Int32 = 0
            For iLoop = 0 To ds.Tables.Count - 1
                rptBaoCao.GetDataSource(ds.Tables(iLoop).TableName).Enabled = True
            Next
            ' ShowDialog lets the user choose a printer before printing.
            rptBaoCao.PrintSettings.ShowDialog = True
            rptBaoCao.Print()
        Catch ex As Exception
            MessageBox.Show("btnF8_Click:" + ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Collapses every tree-node row of gDish, starting after the fixed header rows, so only the
    ''' groups remain visible.
    ''' </summary>
    Private Sub btnGomNhom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGomNhom.Click
        Try
            Dim dr As Row
            Dim i As Int32
            For i = gDish.Rows.Fixed To gDish.Rows.Count - 1
                dr = gDish.Rows(i)
                If dr.IsNode Then
                    dr.Node.Expanded = False
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("Lỗi:" + ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Expands every tree-node row of gDish, showing the items under each group again.
    ''' </summary>
    Private Sub btnHienThiMon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHienThiMon.Click
        Try
            Dim dr As Row
            Dim i As Int32
            For i = gDish.Rows.Fixed To gDish.Rows.Count - 1
                dr = gDish.Rows(i)
                If dr.IsNode Then
                    dr.Node.Expanded = True
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("Lỗi:" + ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the shift-closing dialog modally and passes it the connection, user, logged-in
    ''' employee and this form.
    ''' </summary>
    Private Sub btnKetCa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKetCa.Click
        Dim frm As New S04F_KetChuyenCaLamViec(obj, strUser, strNVDangNhap, Me)
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Stores the layout of each of the three grids under its own key.
    ''' </summary>
    Private Sub S04F_HoaDonBan_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.aaSaveFormatGrids
        SaveFormatGrid(gItem, "S04F_HoaDonBan.gItem")
        SaveFormatGrid(gReturn, "S04F_HoaDonBan.gReturn")
        SaveFormatGrid(gDish, "S04F_HoaDonBan.gDish")
    End Sub

    ''' <summary>
    ''' Saves the open invoice to the temporary tables on close, but only when an invoice ID exists,
    ''' a header row is present and there are items, returns or hourly charging. Errors are
    ''' swallowed so the form can still close.
    ''' </summary>
    Private Sub S04F_HoaDonBan02_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If txtID1.aaText <> "" Then
                If dtInfo.Rows.Count > 0 And (dtItem.Rows.Count > 0 Or dtReturnItem.Rows.Count > 0 Or chkTinhGio.Checked = True) Then
                    LuuHoaDon_Tmp(False)
                    LuuHoaDon_Tmp_AfterSave(False)
                End If
            End If
            WritePosition()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Keyboard shortcuts. Each key runs its button's handler only when that button is visible and
    ''' enabled, and focuses the button first.
    ''' </summary>
    Private Sub S04F_HoaDonBan02_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Alt+F3 is checked first and returns at once, so it only focuses dish entry and never
        ' triggers the kitchen print that a plain F3 would.
        If e.Alt = True And e.KeyCode = Keys.F3 Then
            txtDishID.Focus()
            Exit Sub
        End If
        If e.KeyCode = Keys.F3 Then 'InCheBien
            If btnInCheBien.Visible = True And btnInCheBien.Enabled = True Then
                btnInCheBien.Focus()
                btnInCheBien_Click(Nothing, Nothing)

            End If
        End If

        If e.KeyCode = Keys.F5 Then
            If LnkRefresh.Visible = True And LnkRefresh.Enabled = True Then
                LnkRefresh.Focus()
                LnkRefresh_LinkClicked(Nothing, Nothing)
            End If
        End If

        If e.KeyCode = Keys.F8 Then
            If btnF8.Visible = True And btnF8.Enabled = True Then
                btnF8.Focus()
                btnF8_Click(Nothing, Nothing)
            End If
        End If
        If e.KeyCode = Keys.F9 Then
            If btnF9.Visible = True And btnF9.Enabled = True Then
                btnF9.Focus()
                btnF9_Click(Nothing, Nothing)
            End If
        End If
        If e.KeyCode = Keys.F4 Then
            If btnF4.Visible = True And btnF4.Enabled = True Then
                btnF4.Focus()
                btnF4_Click(Nothing, Nothing)
            End If
        End If
        If e.KeyCode = Keys.F2 Then
            If btnMoRong.Visible = True And btnMoRong.Enabled = True Then
                btnMoRong.Focus()
                btnMoRong_Click(Nothing, Nothing)
            End If
        End If
        If e.KeyCode = Keys.F6 Then
            If btnTheVip.Visible = True And btnTheVip.Enabled = True Then
                btnTheVip.Focus()
                btnTheVip_Click(Nothing, Nothing)
            End If
        End If
        If e.KeyCode = Keys.F7 Then
            If btnKMai.Enabled = True And btnKMai.Visible = True Then
                btnKMai.Focus()
                btnKMai_Click(Nothing, Nothing)
            End If
        End If
        ' F12 clears the table-picker box and focuses it, ready for a new table code.
        If e.KeyCode = Keys.F12 Then
            txtChonBan.aaText = ""
            txtChonBan.Focus()
        End If
    End Sub
#End Region

#Region " Form Processing "
    ''' <summary>
    ''' LoadData runs before NewMode, and the user name is shown in upper case afterwards.
    ''' </summary>
    Private Sub S04F_HoaDonBan02_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Load dữ liệu, sẵn sàng cho việc chỉnh sửa
            LoadData()
            NewMode()

            lblUser.Text = "Người dùng: " + strUser.ToUpper

        Catch ex As Exception
            MessageBox.Show("Lỗi:" + ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Toggles the item-return panel. Like the other panels, it is centred when its stored position
    ''' is (0, 0).
    ''' </summary>
    Private Sub lnkTraMon_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTraMon.LinkClicked
        pnlTraMon.Visible = Not pnlTraMon.Visible
        If TraMon_x = 0 And TraMon_y = 0 Then
            pnlTraMon.Location = New Point(Me.Width / 2 - pnlTraMon.Width / 2, Me.Height / 2 - pnlTraMon.Height / 2)
        Else
            pnlTraMon.Top = TraMon_y
            pnlTraMon.Left = TraMon_x
        End If
        pnlTraMon.BringToFront()
    End Sub
#End Region

End Class
