' Wholesale sales invoice form logic that loads lookups and one invoice, keeps header totals in
' step with the item grid, validates input, and saves, soft-deletes or prints the invoice. Data
' moves between the form controls and the shared header table dtInfo (through drInfo) and the item
' table dtItem, which is also the grid's data source. Saving runs in this order: remove empty grid
' rows, validate, recompute totals, copy control values into drInfo, then write both tables in one
' transaction. New invoices take their ID1 and ID2 from the counter helper fCT, and those counters
' are advanced only inside the same transaction, after both tables are written.
Imports System.Data
Imports System.Data.SqlClient
Imports sys_ConData.sys_ConData
Imports sys_InheritsForm.CStatus_Form
Imports sys_Utility.sys_Utility
Imports C1.Win.C1FlexGrid
Imports Microsoft.Office.Interop
Imports System.Threading
Partial Public Class S04F_HoaDonBanSi
    Inherits sys_InheritsForm.Template_4

#Region "Code JALTAVAN"

    Private Sub btnF3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF3.Click
        ' Clears the remembered invoice key before switching the form into new-entry mode.
        strID1 = "Nothing"
        NewMode()

    End Sub

    Private Sub btnF4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF4.Click
        Try
            ' Empty grid rows are removed first so they are neither validated nor saved.
            g.aaDeleteRowNull()
            Dim str As String = CheckDataBeforeSave()
            If str <> "" Then
                MessageBox.Show(str, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' Focus leaves the grid before the totals and control values are read.
            txtGhiChu.Focus()
            TinhTongTien()
            ' Totals must be computed before this copy so that drInfo receives the recalculated
            ' amounts.
            GetDataControl()

            Save()
            SaveMode()
            ' Remembers the key of the saved invoice, which may have been generated during Save
            ' for a new invoice.
            strID1 = txtID1.aaText
            MessageBox.Show("Lưu thành công!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("Lưu thất bại!" + vbCrLf + ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    Private Sub btnF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF5.Click
        Try
            ' Answering No stops here; after a successful delete the form closes.
            If MessageBox.Show("Bạn có chắc muốn xoá: " + txtID2.aaText + " ?", "Thong Bao", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub
            Delete()
            MessageBox.Show("Xoá thành công!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Xóa thất bại!" + vbCrLf + ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub


    Private Sub btnF9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF9.Click
        PrintBC()
    End Sub

    Private Sub btnTimHD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTimHD.Click

    End Sub

    Private Function GetLocationKH(ByVal MaKH As String) As DataTable
        Try
            ' Calls a stored procedure with the customer code and returns its result set as a
            ' table.
            obj.Add_NewCommand("S00S_GetLocationKH_ByID", cmdType.proc)
            obj.Add_MyParametersCommand("@MaKH", SqlDbType.NVarChar, MaKH)
            Return obj.ExecCommand_ReturnTable(obj.Get_NewCommand())
        Catch ex As Exception
            Throw ex
        End Try
        
    End Function
    Private Sub cboMaKH_aaItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMaKH.aaItemSelected
        Try
            ' Looks up the selected customer; an empty result clears address and phone instead of
            ' leaving the previous customer's values.
            Dim dtLocation As DataTable = objDanhMuc.GetDataInfo_KhachHang(CStr(cboMaKH.aaValueCode))
            If dtLocation.Rows.Count = 0 Then
                txtDiaChi.aaText = ""
                txtDienThoai.aaText = ""
            Else
                txtDiaChi.aaText = dtLocation.Rows(0)("DiaChi").ToString()
                txtDienThoai.aaText = dtLocation.Rows(0)("DienThoai").ToString()
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cboThueSuat_aaItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboThueSuat.aaItemChanged
        Try
            ' The rate is read from the display name, so for example 1,000,000 of goods at a rate
            ' of 10 gives 100,000 of tax; with no rate selected the existing tax amount is kept.
            If cboThueSuat.aaValueCode.ToString().Length > 0 Then
                txtTienThue.aaText = txtTienHang.aaText * CDbl(cboThueSuat.aaValueName) / 100
            End If
            TinhTongTien()

        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

	End Sub

    Private Sub txtTienThue_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTienThue.Validated
        TinhTongTien()
    End Sub

    Private Sub txtChiPhi_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtChiPhi.Validated
        TinhTongTien()
    End Sub

    Private Sub txtCK_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCK.Validated
        TinhTongTien()
    End Sub

#End Region

#Region "Function"

    ''' <summary>
    ''' Replaces every live grid row with rows copied from dtHH, mapping DonGia into both GiaBan and
    ''' GiaTruoc and resetting GiaVon and KhuyenMai to zero. It then reformats the grid and
    ''' recomputes the totals.
    ''' </summary>
    Private Sub cboMaHopDong_aaItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim i As Integer
            For i = 0 To dtItem.Rows.Count - 1
                ' Deleting an Added row removes it from the collection, so the index steps back to
                ' revisit the same position. An existing row stays in place marked Deleted and is
                ' skipped on the next pass, so in both cases every row is visited exactly once.
                If (dtItem.Rows(i).RowState <> DataRowState.Deleted And dtItem.Rows(i).RowState <> DataRowState.Detached) Then
                    dtItem.Rows(i).Delete()
                    i -= 1
                    If dtItem.Rows.Count = 0 Then
                        Exit For
                    End If
                End If
            Next
            Dim dtTemp As New DataTable
            Dim dtHH As New DataTable

            For Each drTemp As DataRow In dtHH.Rows
                Dim drItem As DataRow = dtItem.NewRow
                drItem("MaHang") = drTemp("MaHang")
                drItem("TenHang") = drTemp("TenHang")
                drItem("DVT") = drTemp("DVT")
                drItem("SoLuong") = drTemp("SoLuong")
                drItem("GiaBan") = drTemp("DonGia")
                drItem("GiaTruoc") = drTemp("DonGia")
                drItem("GiaVon") = 0
                drItem("KhuyenMai") = 0
                drItem("CK") = drTemp("CK")
                drItem("TienCK") = drTemp("TienCK")
                drItem("ThanhTien") = drTemp("ThanhTien")
                drItem("GhiChu") = drTemp("GhiChu")
                dtItem.Rows.Add(drItem)
            Next
            formatgrid()
            TinhTongTien()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

	Private Sub txtGhiChu_aaKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
	Handles txtGhiChu.aaKeyDown
		If e.KeyCode = Keys.Enter Then
            ' Enter in the notes box starts editing the first non-fixed cell of the grid.
            g.StartEditing(Me.g.Rows.Fixed, g.Cols.Fixed)
		End If
    End Sub

    ''' <summary>
    ''' Loads the format parameters and fills every lookup combo and cached table. Type 0 also
    ''' stamps both dates with today; other values keep whatever dates are bound later.
    ''' </summary>
    Private Sub Setupform(ByVal Type As Integer)
        Try
			FormatDate = objDanhMuc.GetThamSoHeThong("FormatDate")
            FormatNumExcel = objDanhMuc.GetThamSoHeThong("FormatNumExcel")
            formatNumReport = objDanhMuc.GetThamSoHeThong("FormatNumReport")

            Dim dtNVLap As DataTable = objDanhMuc.GetCodeName_NhanVien()
			cboMaNVLap.aaDataSource = dtNVLap

            Dim dtNVKD As DataTable = objDanhMuc.GetCodeName_NhanVien()
			cboMaNVKD.aaDataSource = dtNVKD

            Dim dtKH As DataTable = objDanhMuc.GetCodeName_KhachHang()
            cboMaKH.aaDataSource = dtKH

            Dim dtLocation As New DataTable
            dtLocation = objDanhMuc.GetCodeName_ThueSuat()
            cboThueSuat.aaDataSource = dtLocation

            ' Item and warehouse lists are cached in fields for use outside this method.
            dtHangHoa = GetDataHangHoa("", lg, 1)
            dtKhoHang = objDanhMuc.GetCodeName_KhoHang()
			cboNVPVu.aaDataSource = objDanhMuc.GetCodeName_NhanVien()
			cboNVChonMon.aaDataSource = objDanhMuc.GetCodeName_NhanVien()
			cboLoaiThanhToan.aaDataSource = objDanhMuc.GetCodeName_HinhThucTT()
			dtKhoMacDinh = objDanhMuc.GetCodeName_KhoMacDinh()

			If Type = 0 Then
                dtpNgayLap.aaValue = Date.Now
                dtpNgayHT.aaValue = Date.Now
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills dtInfo and dtItem for one invoice key, then binds dtItem to the grid with redraw
    ''' suspended so formatting is applied in one repaint.
    ''' </summary>
    Private Sub LoadOneItem(ByVal ID1 As String, ByVal lang As String)
        Try
            GetItemHoaDonBanSi(dtInfo, dtItem, ID1, lang)
            g.Redraw = False
            g.DataSource = dtItem
            formatgrid()
            g.Redraw = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub GetDataControl()
        ' drInfo is only repointed when a header row exists; otherwise the previous drInfo is
        ' written to.
        If dtInfo.Rows.Count > 0 Then
            drInfo = dtInfo.Rows(0)
        End If
        GetDataFromControl(drInfo, Me)
    End Sub

    ''' <summary>
    ''' Mirror of GetDataControl: pushes the header row values back into the form controls.
    ''' </summary>
    Private Sub SetDataControl()
        If dtInfo.Rows.Count > 0 Then
            drInfo = dtInfo.Rows(0)
        End If
        SetDataToControl(drInfo, Me)
    End Sub

    Private Sub SetEnableControl(ByVal IsEnable As Boolean)
        Enable_Control(IsEnable, Me)
        g.AllowEditing = IsEnable
        g.AllowDelete = IsEnable
        g.AllowAddNew = IsEnable

        btnTimHD.Enabled = IsEnable
		' The creating employee stays locked regardless of the requested state.
		cboMaNVLap.Enabled = False

    End Sub

    Private Sub RefreshDataControl()

        ' Resets only the money fields and dates; text fields and the grid are not touched here.
        txtTienCK.aaText = 0
        txtTienHang.aaText = 0
        txtTienThue.aaText = 0
        txtTongTien.aaText = 0
		txtChiPhi.aaText = 0
        dtpNgayLap.aaValue = Date.Now
        dtpNgayHT.aaValue = Date.Now
    End Sub

    Private Sub EnableButton(ByVal Edit As Boolean, ByVal addNew As Boolean, ByVal Save As Boolean, ByVal Del As Boolean, ByVal Print As Boolean, ByVal TimHD As Boolean)
        btnF2.Enabled = Edit
        btnF3.Enabled = addNew
        btnF4.Enabled = Save
        btnF5.Enabled = Del
        btnF9.Enabled = Print
        btnTimHD.Enabled = TimHD
		' Permissions are applied after the explicit flags, so they can further change the
		' buttons. A closed period, shown by a checked lock box while the lock link is disabled,
		' also turns off delete and edit.
		sec.aaSetPermission(Me)
		If LnkKhoaSo.Enabled = False Then
			chkKhoaSo.Enabled = LnkKhoaSo.Enabled
			If chkKhoaSo.aaChecked = True Then
				If btnF5.Enabled Then btnF5.Enabled = False
				If btnF2.Enabled Then btnF2.Enabled = False
				
			End If
		End If
    End Sub

    Private Sub formatgrid()
        Try
            ' Clears the current row before the layout stored under the grid's key is applied.
            g.Row = -1

            SetFormatGrid(g, "S04F_HoaDonBanSi.g", obj, lg)
            Dim i As Integer
            For i = g.Cols.Fixed To g.Cols.Count - 1
                ' Columns whose stored width is 0 to 5 pixels are treated as hidden.
                If g.Cols(i).Width <= 5 And g.Cols(i).Width >= 0 Then
                    g.Cols(i).Visible = False
                End If
            Next
           
        Catch ex As Exception
            MessageBox.Show("Không lấy được định dạng lưới:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Collects every validation message into one string, where an empty string means valid. Row
    ''' remembers only the first failing header field, so focus goes there and not to later
    ''' failures.
    ''' </summary>
    Private Function CheckDataBeforeSave() As String
        Dim mgs As String = ""
        Dim Row As Integer = 0

        If txtID2.aaText = "" Then
            mgs &= "Chưa nhập mã phiếu." & vbCrLf
            If Row = 0 Then Row = 1
        End If
        Dim strtmp As String = ""
        ' The code rule check can add a second message for the same field, with its reason placed
        ' after "Mã phiếu".
        If Not KiemTraQuyTacNhapMaChuongTrinh(txtID2.aaText, strtmp) Then
            mgs &= "Mã phiếu " & strtmp & vbCrLf
            If Row = 0 Then
                Row = 1
            End If
        End If
        If cboMaKH.aaValueCode = "" Then
            mgs &= "Chưa chọn người mua (khách hàng)." & vbCrLf
            If Row = 0 Then Row = 2
        End If
        If cboLoaiThanhToan.aaValueCode = "" Then
            mgs &= "Chưa chọn loại thanh toán ." & vbCrLf
            If Row = 0 Then Row = 3
        End If

        ' A date equal to 1900-01-01 is treated as not entered.
        If Format(dtpNgayHT.aaValue, "yyyyMMdd") = "19000101" Then
            mgs &= "Ngày HT không được để trống." & vbCrLf
            If Row = 0 Then Row = 4
        End If

        ' Select() without a filter skips deleted rows, so a grid holding only deleted rows counts
        ' as empty.
        If dtItem.Select().Length <= 0 Then
            mgs &= "Lưới dữ liệu không có chi tiết."
        Else
            Dim i As Integer
            For i = 0 To dtItem.Rows.Count - 1
                If (dtItem.Rows(i).RowState <> DataRowState.Deleted And dtItem.Rows(i).RowState <> DataRowState.Detached) Then
                    ' Only the first live row without a warehouse adds a message; the scan then
                    ' stops.
                    If dtItem.Rows(i)("MaKho").ToString().Trim().Length = 0 Then
                        mgs &= "Lưới dữ liệu chưa nhập kho hàng."
                        Exit For
                    End If
                End If
            Next
        End If
        Select Case Row
            Case 1
                txtID2.Focus()
            Case 2
                cboMaKH.Focus()
            Case 3
                cboLoaiThanhToan.Focus()
            Case 4
                dtpNgayHT.Focus()
           
        End Select
        Return mgs
    End Function

    Private Sub GetDataForSave()
        Try
            ' Marks the header and every live item as not cancelled and stamps each item with the
            ' header key, so items saved under a new ID1 stay linked.
            dtInfo.Rows(0)("Huy") = 0
            dtInfo.Rows(0)("SiLe") = 0
            Dim dr As DataRow
            For Each dr In dtItem.Rows
                If (dr.RowState <> DataRowState.Deleted And dr.RowState <> DataRowState.Detached) Then
                    dr("ID1") = txtID1.aaText
                    dr("Huy") = 0
                End If
            Next
            txtGhiChu.Focus()
            TinhTongTien()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Makes up to four attempts (i from 0 to 3), each in its own transaction. A new invoice draws
    ''' fresh ID1 and ID2 values on every attempt, so a key clash from a concurrent save can succeed
    ''' on the next try.
    ''' </summary>
    Private Sub Save()
        Try
            Dim SoLanThu As Integer = 3
            For i As Integer = 0 To SoLanThu
                Try
                    obj.BeginTransaction()
                    ' sdCT decides whether the visible code ID2 also comes from the counter or
                    ' stays as typed.
                    If mode = Status_Form.AddNew And sdCT Then
                        dtInfo.Rows(0)("ID1") = aaGetMaDVCS()
                        dtInfo.Rows(0)("ID2") = aaGetCongTo()
                        txtID1.aaText = dtInfo.Rows(0)("ID1")
                        txtID2.aaText = dtInfo.Rows(0)("ID2")
                    ElseIf mode = Status_Form.AddNew And Not sdCT Then
                        dtInfo.Rows(0)("ID1") = aaGetMaDVCS()
                        txtID1.aaText = dtInfo.Rows(0)("ID1")
                    End If
                    GetDataForSave()

                    obj.Add_NewCommand("select * from S04T_HOADONBAN_INFO", cmdType.Text)
                    ' Copies are handed to the update so that the row states of the form tables
                    ' only change after a successful commit.
                    obj.UpdateTable(obj.Get_NewCommand(), dtInfo.Copy())

                    obj.Add_NewCommand("select * from S04T_HOADONBAN_ITEM", cmdType.Text)
					obj.UpdateTable(obj.Get_NewCommand(), dtItem.Copy())

                    If mode = Status_Form.AddNew And sdCT Then
                        ' Counters advance inside the same transaction, so a rollback leaves them
                        ' unused.
                        aaTangMaDVCS()
                        aaTangCongTo()
                    ElseIf mode = Status_Form.AddNew And Not sdCT Then
                        aaTangMaDVCS()
                    End If

                    obj.CommitTransaction()
                    ' Accepting changes after commit makes a later save update these rows instead
                    ' of inserting them again.
                    dtInfo.AcceptChanges()
                    dtItem.AcceptChanges()
                    Exit For
                Catch ex As Exception
                    obj.RollBackTransaction()
                    ' After a failed insert the rows are forced back to Added so the next attempt
                    ' inserts them again, then the code waits 1.5 seconds. Failed edits keep their
                    ' row states unchanged.
                    If mode = Status_Form.AddNew Then
                        dtInfo.AcceptChanges()
                        dtInfo.Rows(0).SetAdded()

                        dtItem.AcceptChanges()
                        For Each dr As DataRow In dtItem.Rows
                            If (dr.RowState <> DataRowState.Deleted And dr.RowState <> DataRowState.Detached) Then
                                dr.SetAdded()
                            End If
                        Next
                        Threading.Thread.Sleep(1500)

                    End If
                    ' Only the error from the last attempt reaches the caller.
                    If i = SoLanThu Then
                        Throw ex
                    End If
                End Try
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Soft delete: header and items of this ID1 get Huy = 1 in one transaction, and any failure
    ''' rolls both back.
    ''' </summary>
    Private Sub Delete()
        Try
            obj.BeginTransaction()
            obj.Add_NewCommand("Update S04T_HOADONBAN_INFO set Huy = 1 where ID1=@ID1", cmdType.Text)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand())
            'Update chi tiết dữ liệu
            obj.Add_NewCommand("Update S04T_HOADONBAN_ITEM set Huy = 1 where ID1=@ID1", cmdType.Text)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand())
            obj.CommitTransaction()
        Catch ex As Exception
            obj.RollBackTransaction()
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the header amounts from the grid. Goods total = sum of ThanhTien; tax = goods ×
    ''' rate / 100. Discount works either from a percent (box unchecked) or from a fixed amount (box
    ''' checked), and the other value is derived from it.
    ''' </summary>
    Private Sub TinhTongTien()
        Try
            txtTienHang.aaText = Sum_Col(dtItem, "ThanhTien")
            If (cboThueSuat.aaValueCode).ToString().Trim().Length > 0 Then
                txtTienThue.aaText = txtTienHang.aaText * CDbl(cboThueSuat.aaValueName) / 100
            End If
            If chkSTTien.aaChecked = False Then
                ' Percent mode: 1,000,000 goods at 5% gives a discount of 50,000.
                txtTienCK.aaText = CDbl(txtTienHang.aaText) * CDbl(txtCK.aaText) / 100
            ElseIf chkSTTien.aaChecked Then
                ' Amount mode with zero goods stops here to avoid dividing by zero, so the grand
                ' total is not refreshed.
                If txtTienHang.aaText.Length = 0 Or txtTienHang.aaText = "0" Then Exit Sub
                ' Amount mode: a discount of 30,000 on 1,000,000 gives 3%.
                txtCK.aaText = CDbl(txtTienCK.aaText) * 100 / CDbl(txtTienHang.aaText)
            End If
            ' The box is re-derived: if the amount exactly equals the value implied by the
            ' percent, the form switches back to percent mode.
            If CDbl(txtTienCK.aaText) = CDbl(txtTienHang.aaText) * CDbl(txtCK.aaText) / 100 Then
                chkSTTien.aaChecked = False
            Else
                chkSTTien.aaChecked = True
            End If
            ' Example: 1,000,000 + 100,000 tax + 20,000 cost − 50,000 discount = 1,070,000.
            txtTongTien.aaText = CDbl(txtTienHang.aaText) + CDbl(txtTienThue.aaText) + CDbl(txtChiPhi.aaText) - CDbl(txtTienCK.aaText)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub PrintBC()
        Try
            Dim dtCompany As DataTable

            Dim dtThamSoTam As New DataTable
            Dim dsBaoCao As New DataSet

            dtCompany = GetCompanyInfo(0)
            dtCompany.TableName = "dtCompany"
            ' The report gets copies so that the name columns added below do not alter the form's
            ' tables.
            Dim dtInfo1 As DataTable = dtInfo.Copy()
            dtInfo1.TableName = "dtInfo"
            Dim dtItem1 As DataTable = dtItem.Copy()
            dtItem1.TableName = "dtItem"
            dtInfo1.Columns.Add("TenNVLap")
            dtInfo1.Columns.Add("TenNVKD")
            ' Fails when there is no header row; the error is reported in the catch below.
            Dim dr As DataRow = dtInfo1.Rows(0)
            dr("TenNVLap") = cboMaNVLap.aaValueName
            dr("TenNVKD") = cboMaNVKD.aaValueName

            Dim dtThamSo As New DataTable
            dtThamSo.Columns.Add("FormatDate")
            dtThamSo.Columns.Add("FormatNumReport")
            Dim drNew As DataRow
            drNew = dtThamSo.NewRow()
            drNew("FormatDate") = FormatDate
            drNew("FormatNumReport") = formatNumReport
            dtThamSo.Rows.Add(drNew)
            ' The report finds the tables by these names: dtCompany, dtInfo, dtItem and ThamSo.
            dtThamSo.TableName = "ThamSo"

            dsBaoCao.Tables.Add(dtCompany) 'Add du lieu lay bao cao vao dsBaocao
            dsBaoCao.Tables.Add(dtInfo1) 'Add du lieu lay bao cao vao dsBaocao
            dsBaoCao.Tables.Add(dtItem1) 'Add du lieu lay bao cao vao dsBaocao
            dsBaoCao.Tables.Add(dtThamSo) 'Add du lieu lay bao cao vao dsBaocao
            Dim f As New POSReport.frmReport(dsBaoCao, "S04F_HoaDonBanSi", obj, lg)
            f.Show()
        Catch ex As Exception
            MsgBox("Lỗi:" & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

    ''' <summary>
    ''' The four helpers below wrap the counter service for this document type: two read the next
    ''' values and two advance them.
    ''' </summary>
    Private Function aaGetCongTo() As String
        Try
            Return fCT.aaGetCounter("HDBanSi")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Sub aaTangCongTo()
        Try
            fCT.aaGhiTangCounter("HDBanSi")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Function aaGetMaDVCS() As String
        Try
            Return fCT.aaGetMaDVCS("HDBanSi")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Sub aaTangMaDVCS()
        Try
            fCT.aaGhiTangMaDVCS("HDBanSi")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

End Class
