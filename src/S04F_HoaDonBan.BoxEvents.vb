' Event handlers for the sales-invoice form's entry boxes and side panels. Edits to the discount,
' service-fee or tax fields run TinhTien with the two amount-mode flags, then LuuHoaDon_Tmp, then
' LuuHoaDon_Tmp_AfterSave, always in that order. The VIP card box reaches the same path through
' txtCK_Leave. The chkSTTien and chkSTTienPVu checkboxes are shared state: each records whether
' the discount or the service fee was entered as an amount or as a percentage, and the handlers
' set them before recalculating. Other handlers open and position the quick-item and table
' transfer/merge panels, insert a new item and its price row in one database transaction, and move
' or merge tables only while no bill line has TrangThai = 2.
Imports System.Data.SqlClient
Imports sys_InheritsForm.Template_4
Imports sys_Utility.sys_Utility
Imports sys_COUNTER.COUNTER
Imports sys_ExportExcel.ExportExcel
Imports System.Math

Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

    ''' <summary>
    ''' Pressing Enter resets the item picker and sets the quantity back to 1 so the next entry
    ''' starts clean; any other key does nothing here.
    ''' </summary>
    Private Sub txtQty_aaKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty.aaKeyUp
        Try
            If e.KeyCode = Keys.Enter Then
                txtDishID.aaText = ""
                txtDishID.aaValueCode = ""
                txtDishID.aaValueName = ""
                txtQty.aaText = 1
                txtDishID.Focus()
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This runs on Validated, not on Leave, and every error is shown in a message. A typed value
    ''' is treated as a percentage, so the amount flag is cleared before recalculating.
    ''' </summary>
    Private Sub txtCK_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCK.Validated
        Try
            chkSTTien.Checked = False
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            ' LuuHoaDon_Tmp always runs before LuuHoaDon_Tmp_AfterSave, and every recalculating
            ' handler in this file keeps that pairing.
            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(False)
        Catch ex As Exception
            MsgBox("Lỗi." & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a typed discount amount into a percentage of the goods total for txtCK, then passes
    ''' True as TinhTien's first argument. For example, 50000 on a 200000 total gives 50000 * 100 /
    ''' 200000 = 25.
    ''' </summary>
    Private Sub txtTienCK_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTienCK.Validated
        Try
            txtCK.aaText = CDec(txtTienCK.aaText) * 100 / CDec(txtTienHang.aaText)
            chkSTTien.Checked = True
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(False)
        Catch ex As Exception
            ' A non-numeric entry, or a zero goods total (Decimal division by zero throws), ends
            ' here: the percentage is set to 0 and nothing is recalculated or saved.
            txtCK.aaText = 0
        End Try
    End Sub

    ''' <summary>
    ''' A tax-rate change touches neither amount flag, so the current discount and fee modes carry
    ''' into the recalculation.
    ''' </summary>
    Private Sub cboThueSuat_aaItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboThueSuat.aaItemSelected
        Try
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(False)
        Catch ex As Exception
            MsgBox("Lỗi." & vbCrLf & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Runs on txtField4's Validated event and splits the cash handed over into change and advance.
    ''' With a total of 180, handing over 200 gives 20 change and 180 advance; handing over 150
    ''' gives 0 change and 150 advance.
    ''' </summary>
    Private Sub txtTienKhachDua_aaTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtField4.Validated
        Try
            ' The length and "0" tests short-circuit before CDbl, so an empty box takes the else
            ' branch and copies its empty text. An exact payment also goes there and gives 0
            ' change. Non-numeric text throws from CDbl and is swallowed, leaving both result
            ' boxes unchanged.
            If txtField4.aaText.Length > 0 AndAlso txtField4.aaText <> "0" AndAlso CDbl(txtField4.aaText) > CDbl(txtTongTien.aaText) Then
                txtTienTraLai.aaText = CDbl(txtField4.aaText) - CDbl(txtTongTien.aaText)
                txtTamUng.aaText = txtTongTien.aaText
            Else
                txtTienTraLai.aaText = 0
                txtTamUng.aaText = txtField4.aaText
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the discount handler for the service fee: clearing chkSTTienPVu makes TinhTien
    ''' receive False as its second argument, so the fee is taken as a percentage.
    ''' </summary>
    Private Sub txtPhiPhucVu_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhiPhucVu.Validated
        Try
            chkSTTienPVu.Checked = False
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(False)
        Catch ex As Exception
            MsgBox("Lỗi." & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Converts a fee amount into a percentage with the same formula as the discount. For example,
    ''' 30000 on 200000 gives 15. The text is multiplied directly, so VB converts it implicitly
    ''' before CDec wraps the result.
    ''' </summary>
    Private Sub txtTienPhiPhucVu_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTienPhiPhucVu.Validated
        Try
            txtPhiPhucVu.aaText = CDec(txtTienPhiPhucVu.aaText * 100 / CDec(txtTienHang.aaText))
            chkSTTienPVu.Checked = True
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(False)
        Catch ex As Exception
            ' A zero goods total or non-numeric input sets the fee percentage to 0 and skips
            ' recalculation and saving.
            txtPhiPhucVu.aaText = 0
        End Try
    End Sub
    ''' <summary>
    ''' Prints the returned-items slip first, then sets Field1 = 3 on every live row of
    ''' dtReturnItem, saves and hides the panel. If printing throws, no row is marked and nothing is
    ''' saved.
    ''' </summary>
    Private Sub LinkLabel3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkLabel3.Click
        Try
            WriteXML_PhieuTraMon(False)
            Dim rowT As DataRow
            For Each rowT In dtReturnItem.Rows
                ' Deleted and detached rows are skipped; writing through a deleted row would
                ' throw.
                If rowT.RowState <> DataRowState.Deleted And _
                    rowT.RowState <> DataRowState.Detached Then
                    rowT("Field1") = 3
                End If
            Next
            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(False)
            pnlTraMon.Visible = False
        Catch ex As Exception
            MsgBox("Không xuất được phiếu. Đề nghị kiểm tra lại dữ liệu hoặc máy in!" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the quick-item panel. On opening it calls GetCongToHangHoa. If that fills txtMaHang,
    ''' the code box is locked and sdCT is set, so the counter advances after a successful insert;
    ''' otherwise the user types the code.
    ''' </summary>
    Private Sub lnkTaoMonNhanh_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTaoMonNhanh.LinkClicked
        Dim i As Short
        If Not pnlTaoMon.Visible Then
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

            ' The first opening centres the panel; later openings reuse TaoMon_x/TaoMon_y. For
            ' example, a 1000-wide form and a 400-wide panel give a left edge of 300.
            If TaoMon_x = 0 And TaoMon_y = 0 Then
                pnlTaoMon.Location = New Point((Me.Width / 2) - (pnlTaoMon.Width / 2), ((Me.Height / 2) - pnlTaoMon.Height / 2))
            Else
                pnlTaoMon.Top = TaoMon_y
                pnlTaoMon.Left = TaoMon_x
            End If
            pnlTaoMon.BringToFront()
        End If
        ' The toggle, and the price-grid rebuild below it, run on both opening and closing.
        pnlTaoMon.Visible = Not pnlTaoMon.Visible
        pnlTaoMon.BringToFront()
        txtMaHang.Focus()
        Dim sSQL As String
        ' The result is used for its S00T_BangGia column layout: one new row is added with every
        ' column from index 1 set to 0, and column 0 is left unset.
        sSQL = "select * from dbo.S00T_BangGia where MaHang = 'nothing'"
        dtThemHangHoaNhanh = obj.ExecQuery_ReturnTable(sSQL)
        Dim dr As DataRow = dtThemHangHoaNhanh.NewRow
        For i = 1 To dtThemHangHoaNhanh.Columns.Count - 1
            dr(i) = 0
        Next
        dtThemHangHoaNhanh.Rows.Add(dr)

        ' Column 1 is hidden. Price columns start at index 2 and take their captions from the
        ' GetPriceName rows in order, so that row order has to match the column order.
        gPrice.DataSource = dtThemHangHoaNhanh
        gPrice.Cols(0).Width = 30
        gPrice.Cols(1).Width = 0

        Dim dtGia As Object = GetPriceName()
        For i = 0 To dtGia.Rows.Count - 1
            gPrice.Cols(i + 2).Caption = dtGia.Rows(i)("TenBG_V")
            gPrice.Cols(i + 2).Width = 80
        Next
    End Sub

    ''' <summary>
    ''' Validates the quick-item entry. In one transaction it then inserts into S00T_HangHoa, reads
    ''' back the S00T_BangGia row for the new code, copies the grid prices into it and writes it
    ''' back. It relies on dtThemHangHoaNhanh having been built when the panel opened.
    ''' </summary>
    Private Sub lnkTaoMon_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTaoMon.LinkClicked
        ' kiem tra
        Dim drCheck() As DataRow
        ' The duplicate check runs against the cached dtNhomHangHangHoa, with quotes doubled for
        ' the filter expression. It runs before the empty-field checks.
        drCheck = dtNhomHangHangHoa.Select("MaHang ='" & txtMaHang.aaText.Replace("'", "''") & "'")
        If drCheck.Length > 0 Then
            MsgBox("Mã hàng hóa đã tồn tại, hãy nhập mã hàng hóa khác..", MsgBoxStyle.Information, "RalneTix")
            txtMaHang.aaText = ""
            txtMaHang.Focus()
            Exit Sub
        End If
        If LTrim(RTrim(txtMaHang.aaText)) = "" Or txtTenHang_V.aaText = "" Then
            MsgBox("Mã hàng, tên hàng không được để trống.", MsgBoxStyle.Information, "RalneTix")
            Exit Sub
        End If
        If LTrim(RTrim(txtDVT.aaText)) = "" Then
            MsgBox("Đơn vị tính không được để trống.", MsgBoxStyle.Information, "RalneTix")
            Exit Sub
        End If
        If cboNhomHang.aaValueCode = "" Then
            MsgBox("Nhóm hàng không được để trống.", MsgBoxStyle.Information, "RalneTix")
            Exit Sub
        End If

        Dim sQuyTac As String = ""
        Dim bIsOK As Boolean
        ' On False, sQuyTac carries the rule text shown after "Mã hàng".
        bIsOK = KiemTraQuyTacNhapMaChuongTrinh(txtMaHang.aaText, sQuyTac)
        If bIsOK = False Then
            MsgBox("Mã hàng " & sQuyTac, MsgBoxStyle.Information, "RalneTix")
            Exit Sub
        End If

        Dim sSQL As String
        sSQL = "select max(isnull(STTu,0)) from S00T_HangHoa"
        ' The next sort position is this maximum plus 1. The read happens outside the transaction
        ' and the Try block.
        Dim iSTTu As Short = CType(obj.ExecQuery_Scalar(sSQL), Short)
        Dim iLoaiHangHoa As Integer
        iLoaiHangHoa = 0
        ' LoaiHH is 0 for radThanhPham, 1 for radHangHoa and 2 when neither is checked.
        If radThanhPham.Checked = True Then
            iLoaiHangHoa = 0
        ElseIf radHangHoa.Checked = True Then
            iLoaiHangHoa = 1
        Else
            iLoaiHangHoa = 2
        End If
        Try
            obj.BeginTransaction()
            ' Typed texts are quote-escaped, and the names and unit are sent as Unicode N''
            ' literals. SuDung and TinhTonKho become 1 or 0, and HienThi is always 1.
            sSQL = "insert into S00T_HangHoa(MaHang,TenHang_V,TenHang_E,DVT,NhomHang,CachTinhGiaVon,STTu,SuDung,TinhTonKho,LoaiHH,NgayTao,HienThi) values ('" & txtMaHang.aaText.Replace("'", "''") & "',N'" + txtTenHang_V.aaText.Replace("'", "''") + "',N'" + txtTenHang_E.aaText.Replace("'", "''") + "',N'" + txtDVT.aaText.Replace("'", "''") + "','" + cboNhomHang.aaValueCode + "','" + cboCachTinhGiaVon.aaValueCode + "'," + (iSTTu + 1).ToString + "," + IIf(chkSuDung.aaChecked = True, 1, 0).ToString + "," + IIf(chkTinhTonKho.aaChecked = True, 1, 0).ToString + "," + iLoaiHangHoa.ToString + ",'" + DateForSQL(Date.Now) + "',1)"
            obj.Add_NewCommand(sSQL, sys_ConData.sys_ConData.cmdType.Text)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand)

            Dim dtGia As DataTable
            ' Rows(0) below needs a S00T_BangGia row for the new code to exist after the insert;
            ' if there is none, indexing throws and the whole transaction is rolled back.
            sSQL = "select * from dbo.S00T_BangGia where MaHang='" & txtMaHang.aaText.Replace("'", "''") & "'"
            obj.Add_NewCommand(sSQL, sys_ConData.sys_ConData.cmdType.Text)
            dtGia = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            Dim j As Integer
            ' Prices are copied by column position from index 1, so dtGia and dtThemHangHoaNhanh
            ' must share a column order.
            For j = 1 To dtGia.Columns.Count - 1
                dtGia.Rows(0)(j) = dtThemHangHoaNhanh.Rows(0)(j)
            Next

            obj.Add_NewCommand("SELECT * FROM S00T_BangGia", sys_ConData.sys_ConData.cmdType.Text)
            obj.UpdateTable(obj.Get_NewCommand, dtGia)

            ' The counter advances only when the code came from it, and does so before commit so
            ' it rolls back together with the insert.
            If sdCT = True Then
                TangCongToHangHoa()
            End If
            sdCT = False

            obj.CommitTransaction()
            ' After commit the item list and the txtDishID picker are reloaded so the new item can
            ' be chosen.
            KhoiTaoDanhSachHangHoa()
            MsgBox("Đã thêm hàng hóa thành công.", MsgBoxStyle.Information, "RalneTix")
            txtMaHang.aaText = ""
            txtTenHang_V.aaText = ""
            txtTenHang_E.aaText = ""
            txtDVT.aaText = ""
            pnlTaoMon.Visible = False

            ' Load danh sách hàng hóa mới lên danh sách apControl.
            txtDishID.aaLoadData = objDanhMuc.GetCodeName_HangHoa_ThanhPham()
        Catch ex As Exception
            ' On failure the entered fields are cleared but the panel stays open.
            obj.RollBackTransaction()
            txtMaHang.aaText = ""
            txtTenHang_V.aaText = ""
            txtTenHang_E.aaText = ""
            txtDVT.aaText = ""
            MsgBox("Lỗi thêm hàng hóa:" & ex.Message, MsgBoxStyle.Information, "RalneTix")
        End Try
    End Sub

    Private Sub lnkChuyenGopBan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkChuyenGopBan.Click
        Try
            ' Nothing happens when the table has no items and chkTinhGio is off. Opening the panel
            ' also requires a selected area and table and no line with TrangThai = 2; a second
            ' click closes it.
            If Not (dtItem.Rows.Count = 0 And chkTinhGio.Checked = False) Then
                If pnlGopBan.Visible = False Then

                    If txtMaKV.aaText = "" Or txtMaBan.aaText = "" Then
                        MsgBox("Bạn chưa chọn bàn. Click vào lưới khu vực - bàn để chọn bàn cần chuyển.")
                        Return
                    End If

                    If dtItem.Select("TrangThai = 2").Length > 0 Then
                        MessageBox.Show("Bàn đã in thanh toán, không được phép chuyển gộp bàn.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    End If

                    ' Uses the same positioning rule as the quick-item panel, with
                    ' GopBan_x/GopBan_y.
                    If GopBan_x = 0 And GopBan_y = 0 Then
                        pnlGopBan.Location = New Point((Me.Width / 2) - (pnlGopBan.Width / 2), ((Me.Height / 2) - pnlGopBan.Height / 2))
                    Else
                        pnlGopBan.Top = GopBan_y
                        pnlGopBan.Left = GopBan_x
                    End If
                    pnlGopBan.Visible = True
                    pnlGopBan.BringToFront()
                    lblKhuVucChon.Text = txtMaKV.aaText
                    lblBanChon.Text = txtMaBan.aaText
                    Dim dtKV As New DataTable
                    ' Areas load with mode 0 for a transfer and 1 for a merge. The table combo is
                    ' then refilled by calling its handler directly.
                    If radChuyenBan.Checked = True Then
                        dtKV = GetCodeName_AreaID(0, lg)
                        cboKhuVucChuyen.aaDataSource = dtKV
                        If dtKV.Rows.Count = 0 Then
                            cboKhuVucChuyen.aaSelectIndex = -1
                        Else
                            cboKhuVucChuyen.aaSelectIndex = 0
                        End If
                        cboKhuVucChuyen_aaItemSelected(Nothing, Nothing)
                    ElseIf rabGopBan.Checked = True Then
                        dtKV = GetCodeName_AreaID(1, lg)
                        cboKhuVucChuyen.aaDataSource = dtKV
                        If dtKV.Rows.Count = 0 Then
                            cboKhuVucChuyen.aaSelectIndex = -1
                        Else
                            cboKhuVucChuyen.aaSelectIndex = 0
                        End If
                        cboKhuVucChuyen_aaItemSelected(Nothing, Nothing)
                    End If
                Else
                    pnlGopBan.Visible = False
                End If

            End If
        Catch ex As Exception
            MsgBox("Lỗi." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "RalneTix")
        End Try

    End Sub

    ''' <summary>
    ''' Fills cboBanChuyen with target tables for the chosen area, passing the current area, the
    ''' current table and mode 0 (transfer) or 1 (merge). An empty result clears the selection to
    ''' -1. The Nothing arguments used by the direct callers are never read.
    ''' </summary>
    Private Sub cboKhuVucChuyen_aaItemSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKhuVucChuyen.aaItemSelected
        Try
            Dim dtBan As New DataTable
            If radChuyenBan.Checked = True Then
                dtBan = GetCodeName_TableID(cboKhuVucChuyen.aaValueCode, txtMaKV.aaText, _
                    txtMaBan.aaText, 0, lg)
                cboBanChuyen.aaDataSource = dtBan
                If dtBan.Rows.Count > 0 Then
                    cboBanChuyen.aaSelectIndex = 0
                Else
                    cboBanChuyen.aaSelectIndex = -1
                End If
            Else
                dtBan = GetCodeName_TableID(cboKhuVucChuyen.aaValueCode, txtMaKV.aaText, _
                    txtMaBan.aaText, 1, lg)
                cboBanChuyen.aaDataSource = dtBan
                If dtBan.Rows.Count > 0 Then
                    cboBanChuyen.aaSelectIndex = 0
                Else
                    cboBanChuyen.aaSelectIndex = -1
                End If
            End If

        Catch ex As Exception
            MsgBox("Lỗi." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Shared by both radio buttons: it reloads the areas for the newly chosen mode and cascades to
    ''' the table list, exactly as when the panel opens.
    ''' </summary>
    Private Sub radChuyenBan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles radChuyenBan.Click, rabGopBan.Click
        Dim dtKV As New DataTable
        If radChuyenBan.Checked = True Then
            dtKV = GetCodeName_AreaID(0, lg)
            cboKhuVucChuyen.aaDataSource = dtKV
            If dtKV.Rows.Count > 0 Then
                cboKhuVucChuyen.aaSelectIndex = 0
            Else
                cboKhuVucChuyen.aaSelectIndex = -1
            End If
            cboKhuVucChuyen_aaItemSelected(Nothing, Nothing)
        ElseIf rabGopBan.Checked = True Then
            dtKV = GetCodeName_AreaID(1, lg)
            cboKhuVucChuyen.aaDataSource = dtKV
            If dtKV.Rows.Count > 0 Then
                cboKhuVucChuyen.aaSelectIndex = 0
            Else
                cboKhuVucChuyen.aaSelectIndex = -1
            End If
            cboKhuVucChuyen_aaItemSelected(Nothing, Nothing)
        End If
    End Sub

    Private Sub lnkThucHienChuyenBan_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkThucHienChuyenBan.LinkClicked
        Try
            ' The printed-status check is repeated here at execution time, before either ChuyenBan
            ' or GopBan runs.
            If dtItem.Select("TrangThai = 2").Length > 0 Then
                MessageBox.Show("Bàn đã in thanh toán, không được phép chuyển - gộp bàn!", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            txtMaBan.Focus()
            If radChuyenBan.Checked = True Then
                ChuyenBan()
            Else
                GopBan()
            End If

            ' The bill is recalculated and saved after the move so the stored totals reflect the
            ' table's new contents.
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(False)
            pnlGopBan.Visible = False
            pnlGopBan.BringToFront()


            ' isChuyenGop is read and reset here; when it is set, the current gTable cell is
            ' recoloured with -1.
            If isChuyenGop = True Then
                SetColorTable(gTable.Row, gTable.Col, -1)
                isChuyenGop = False
            End If

        Catch ex As Exception
            MsgBox("Lỗi:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the bill selected by txtID1, then the area grid, then the table colours, in that
    ''' order.
    ''' </summary>
    Private Sub LnkRefresh_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkRefresh.LinkClicked
        LayLaiDuLieuBanDangChon(txtID1.aaText)
        KhoiTaoKhuVuc()
        ToMauBanTrenLuoi()
    End Sub


    ''' <summary>
    ''' Looks the card code up in dtDSTheVip, using the picker's aaValueCode rather than the typed
    ''' text, and fills the customer fields. It then applies the card's discount through
    ''' txtCK_Leave, which recalculates and saves. An empty entry returns at once. The card's detail
    ''' controls are disabled because they are filled from the lookup.
    ''' </summary>
    Private Sub txtMaTheVip1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaTheVip1.Validated
        Try
            If txtMaTheVip1.aaText.Trim.Length = 0 Then Return
            txtMaTheVip.aaText = txtMaTheVip1.aaValueCode
            chkSuDung01.Enabled = False
            dtpNgayPhatHanh.Enabled = False
            dtpNgayHetHan.Enabled = False

            Dim dr() As DataRow
            dr = dtDSTheVip.Select("MaThe='" & txtMaTheVip.aaText & "'")
            If dr.Length > 0 Then
                ' When txtTrangThai is 2, only users with LnkSuaCKSauKhiInHD enabled may continue;
                ' for anyone else the handler stops before any field changes.
                If txtTrangThai.aaText = 2 And LnkSuaCKSauKhiInHD.Enabled = False Then
                    MessageBox.Show("User đăng nhập không đủ quyền " _
                        & vbCrLf & "  để chiết khấu sau khi bàn đã in hóa đơn.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
                Me.txtTenKH1.aaText = dr(0)("TenKH").ToString
                Me.txtDiaChi1.aaText = dr(0)("DiaChi").ToString
                Me.txtDienThoai1.aaText = dr(0)("DienThoai").ToString
                Me.dtpNgayPhatHanh.aaValue = dr(0)("NgayPhatHanh")
                Me.dtpNgayHetHan.aaValue = dr(0)("NgayHetHan")
                Me.chkSuDung01.aaChecked = dr(0)("SuDung")
                txtMucChietKhau.aaText = dr(0)("MucChietKhau").ToString
                txtDiemTichLuy.aaText = dr(0)("DiemTichLuy").ToString
                ' An inactive card still fills the customer details but applies a 0 discount. For
                ' example, an active card with MucChietKhau 10 sets txtCK to 10.
                If chkSuDung01.aaChecked = True Then
                    txtCK.aaText = txtMucChietKhau.aaText
                Else
                    txtCK.aaText = 0
                End If
                txtCK_Leave(Nothing, Nothing)
            Else
                ' An unknown code clears the customer fields and resets the discount to 0, still
                ' recalculating and saving through txtCK_Leave.
                Me.txtTenKH1.aaText = ""
                Me.txtDiaChi1.aaText = ""
                Me.txtDienThoai1.aaText = ""
                Me.dtpNgayPhatHanh.aaValue = "01/01/1900"
                Me.dtpNgayHetHan.aaValue = "01/01/1900"
                Me.chkSuDung01.aaChecked = True
                txtMucChietKhau.aaText = 0
                txtDiemTichLuy.aaText = 0
                txtCK.aaText = 0
                txtCK_Leave(Nothing, Nothing)
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub


End Class
