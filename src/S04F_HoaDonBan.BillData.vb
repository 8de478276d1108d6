' Loads a sales invoice into this form and keeps its totals up to date. It reads receipt labels
' from an XML file, fills four tables (header, items, return header, return items) through stored
' procedures looked up either by an invoice ID or by an area and table, and moves the first header
' row between the table and the form controls. It also switches whole control trees between
' enabled and disabled and applies saved layouts to the item and return grids. TinhTien then
' recomputes the amounts from dtItem and the amount boxes. The parts share state through the
' fields obj, LG, dtInfo, dtItem, drInfo and the configuration flags.
Imports sys_Utility.sys_Utility
Imports sg_Controls

Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

#Region "Khai báo các biến"

#End Region

#Region "Các hàm của Form"

    ''' <summary>
    ''' Takes the receipt labels from xmlThanhToan.xml in the startup folder, reading the "Ten"
    ''' column of rows 0 to 6 in that fixed order. Once the table has any row, all seven rows are
    ''' read without a further count check, so the file needs at least seven. An empty table falls
    ''' back to the built-in Vietnamese labels. Any exception, including a failed read, goes back to
    ''' the caller.
    ''' </summary>
    Private Sub SetupFilePhieuThanhToan()
        Try
            Dim PhieuTT As New DataTable
            PhieuTT.ReadXml(Application.StartupPath & "\xmlThanhToan.xml")

            If PhieuTT.Rows.Count > 0 Then
                strThanhTien = PhieuTT.Rows(0).Item("Ten")
                strPhiPhucVu = PhieuTT.Rows(1).Item("Ten")
                strGiamGia = PhieuTT.Rows(2).Item("Ten")
                strThue = PhieuTT.Rows(3).Item("Ten")
                strTongTienPhaiTra = PhieuTT.Rows(4).Item("Ten")
                strDatCoc = PhieuTT.Rows(5).Item("Ten")
                strConLai = PhieuTT.Rows(6).Item("Ten")
            Else
                strThanhTien = "Thành tiền:"
                strPhiPhucVu = "Phụ thu:"
                strGiamGia = "Giảm giá:"
                strThue = "Thuế:"
                strTongTienPhaiTra = "Tổng cộng:"
                strDatCoc = "Đặt cọc:"
                strConLai = "Còn lại:"
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills the four tables for one invoice ID. GomNhom picks the grouped item procedure. Rows are
    ''' cleared first, and then each ByRef variable is replaced by the table the procedure returns.
    ''' If a call fails, the error is shown in a message box and not thrown. Tables replaced before
    ''' the failure keep their new data, and the later ones stay empty. For example, a failure on
    ''' the return-header query leaves dtInfo and dtItem loaded but dtReturnInfo and dtReturnItem
    ''' empty.
    ''' </summary>
    Private Sub GetData(ByVal ID1 As String, ByRef dtInfo As DataTable, ByRef dtItem As DataTable, ByRef dtReturnInfo As DataTable, ByRef dtReturnItem As DataTable, ByVal GomNhom As Boolean)
        Try
            dtInfo.Rows.Clear()
            dtItem.Rows.Clear()
            dtReturnInfo.Rows.Clear()
            dtReturnItem.Rows.Clear()

            ' Each query follows the same order. Add_NewCommand starts the command, the parameters
            ' are added to it, and then ExecCommand_ReturnTable runs Get_NewCommand. Parameters
            ' are added only after the command has been started.
            obj.Add_NewCommand("S04S_GetData_HoaDonBan_Info_Tmp", sys_ConData.sys_ConData.cmdType.Proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, LG)
            dtInfo = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            If GomNhom = False Then
                obj.Add_NewCommand("S04S_GetData_HoaDonBan_Item_Tmp", sys_ConData.sys_ConData.cmdType.Proc)
            Else
                obj.Add_NewCommand("S04S_GetData_HoaDonBan_Item_Tmp_GomNhom", sys_ConData.sys_ConData.cmdType.Proc)
            End If
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, LG)
            dtItem = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            obj.Add_NewCommand("S04S_GetData_KHTraHang_Info_Tmp", sys_ConData.sys_ConData.cmdType.Proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, LG)
            dtReturnInfo = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            obj.Add_NewCommand("S04S_GetData_KHTraHang_Item_Tmp", sys_ConData.sys_ConData.cmdType.Proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, LG)
            dtReturnItem = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        Catch ex As Exception
            MessageBox.Show("Error:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub GetData(ByVal MaKV As String, ByVal MaBan As String, ByRef dtInfo As DataTable, ByRef dtItem As DataTable, ByRef dtReturnInfo As DataTable, ByRef dtReturnItem As DataTable)
        Try
            dtInfo.Rows.Clear()
            dtItem.Rows.Clear()
            dtReturnInfo.Rows.Clear()
            dtReturnItem.Rows.Clear()

            obj.Add_NewCommand("S00S_GetData_HoaDonBan_Info_Temp", sys_ConData.sys_ConData.cmdType.Proc)
            obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, MaBan)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, MaKV)
            dtInfo = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            obj.Add_NewCommand("CF01S_GetData_HoaDonBan_Item_Temp", sys_ConData.sys_ConData.cmdType.Proc)
            obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, MaBan)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, MaKV)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, LG)
            dtItem = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            obj.Add_NewCommand("CF01S_GetData_KHTraHang_Item_Temp", sys_ConData.sys_ConData.cmdType.Proc)
            obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, MaBan)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, MaKV)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, LG)
            dtReturnItem = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            obj.Add_NewCommand("S00S_GetData_KHTraHang_Info_Temp", sys_ConData.sys_ConData.cmdType.Proc)
            obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, MaBan)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, MaKV)
            dtReturnInfo = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        Catch ex As Exception
            MessageBox.Show("Error:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#Region "Quản lý data trên control và dataTable"
    ''' <summary>
    ''' Writes the control values back into the first header row through GetDataFromControl and
    ''' keeps that row in drInfo. Nothing happens when dtInfo has no rows.
    ''' </summary>
    Private Sub GetDataControl()
        If dtInfo.Rows.Count > 0 Then
            drInfo = dtInfo.Rows(0)
            GetDataFromControl(drInfo, Me)
        End If
    End Sub

    ''' <summary>
    ''' Reverse of GetDataControl: pushes the first header row onto the controls. It is a no-op when
    ''' dtInfo has no rows.
    ''' </summary>
    Private Sub SetDataControl()
        If dtInfo.Rows.Count > 0 Then
            drInfo = dtInfo.Rows(0)
            SetDataToControl(drInfo, Me)
        End If
    End Sub

    ''' <summary>
    ''' RefreshDataOnControl runs first, and the explicit defaults follow so they are the values
    ''' left on a new invoice. These are today's dates, the "KhachLe" customer code, cleared VIP
    ''' card fields, the logged-in employee, payment type "TM", one guest and one kitchen print.
    ''' </summary>
    Private Sub RefreshDataControl()
        RefreshDataOnControl(Me)
        dtpNgayLap.aaValue = Date.Now
        dtpNgayHT.aaValue = Date.Now
        cboMaKH.aaValueCode = "KhachLe"
        txtMaTheVip1.aaText = ""
        txtMaTheVip.aaText = ""
        txtTenKH1.aaText = ""
        txtDiaChi1.aaText = ""
        txtDienThoai1.aaText = ""
        dtpNgayPhatHanh.aaValue = New Date(1900, 1, 1)
        dtpNgayHetHan.aaValue = New Date(1900, 1, 1)
        txtDiemTichLuy.aaText = 0
        txtMucChietKhau.aaText = 0
        chkSuDung01.aaChecked = False
        txtSoLanInCheBien.aaText = 1
        cboMaNVLap.aaValueCode = strNVDangNhap
        cboLoaiThanhToan.aaValueCode = "TM"
        txtSoKhachHang.aaText = 1
    End Sub

#Region "Đổi màu control khi thay đổi trạng thái"

    ''' <summary>
    ''' Recursive. Calling it on the form visits every nested control. It changes Enabled only on sg
    ''' controls that derive from myBaseCtr and on plain CheckBoxes, and it skips any control whose
    ''' Tag is "N".
    ''' </summary>
    Private Sub SetEnableControl(ByVal IsEnable As Boolean, ByVal ctrl As Control)

        If TypeOf ctrl Is myBaseCtr And ctrl.Tag <> "N" Then
            If TypeOf ctrl Is sg_TextBox Then
                Dim obj As sg_TextBox = ctrl
                ' These computed or entry text boxes keep their current Enabled state. Some names
                ' are compared ignoring case and others exactly.
                If Not obj.Name = "txtTienHang" _
                    And Not obj.Name.ToLower = "txtField4".ToLower _
                    And Not obj.Name.ToLower = "txtCK".ToLower _
                    And Not obj.Name.ToLower = "txtTienCK".ToLower _
                    And Not obj.Name = "txtTienThue" _
                    And Not obj.Name = "txtTongTien" _
                    And Not obj.Name = "txtDishID" _
                    And Not obj.Name = "txtQty" Then
                    obj.Enabled = IsEnable

                End If
            ElseIf TypeOf ctrl Is sg_ComboTwoCol Then
                Dim obj As sg_ComboTwoCol = ctrl
                If obj.Name.ToLower <> "cboThueSuat".ToLower Then
                    obj.Enabled = IsEnable
                End If
            ElseIf TypeOf ctrl Is sg_CheckBox Then
                Dim obj As sg_CheckBox = ctrl
                obj.Enabled = IsEnable
            ElseIf TypeOf ctrl Is sg_DateTimePicker Then
                Dim obj As sg_DateTimePicker = ctrl
                ' The two date pickers keep their Enabled state, because RefreshDataControl sets
                ' them to the current date.
                If Not obj.Name.ToLower = "dtpNgayLap".ToLower _
                    And Not obj.Name.ToLower = "dtpNgayHT".ToLower Then
                    obj.Enabled = IsEnable
                End If
            End If
        End If
        If TypeOf ctrl Is CheckBox And ctrl.Tag <> "N" Then
            Dim obj As CheckBox = ctrl
            obj.Enabled = IsEnable
        End If
        ' Children are visited even when the parent itself was skipped, so a container tagged "N"
        ' does not protect the controls inside it.
        For Each ctr As Control In ctrl.Controls
            Me.SetEnableControl(IsEnable, ctr)
        Next
    End Sub

#End Region

#Region "Định dạng lưới"
    ''' <summary>
    ''' Applies the saved layout for "S04F_HoaDonBan.gItem" in language LG, with redraw turned off
    ''' during the changes. Columns narrower than 3 are hidden. For example, a width of 2 is hidden,
    ''' 3 stays visible, and a negative width is left as it is. Afterwards only CK, TienCK, GhiChu,
    ''' GiaBan and SoLuong are editable. The loops start at column 1. Errors are shown, not thrown.
    ''' </summary>
    Private Sub FormatGrid_Item()
        Try
            gItem.Cols("MaHang").AllowEditing = False
            gItem.Redraw = False
            SetFormatGrid(gItem, "S04F_HoaDonBan.gItem", LG)
            Dim i As Integer
            For i = 1 To gItem.Cols.Count - 1
                If gItem.Cols(i).Width >= 0 And gItem.Cols(i).Width < 3 Then
                    gItem.Cols(i).Visible = False
                End If
            Next
            For i = 1 To gItem.Cols.Count - 1
                If gItem.Cols(i).Name.ToLower = "CK".ToLower _
               Or gItem.Cols(i).Name.ToLower = "TienCK".ToLower _
               Or gItem.Cols(i).Name.ToLower = "GhiChu".ToLower _
               Or gItem.Cols(i).Name.ToLower = "GiaBan".ToLower _
               Or gItem.Cols(i).Name.ToLower = "SoLuong".ToLower Then
                    gItem.Cols(i).AllowEditing = True
                Else
                    gItem.Cols(i).AllowEditing = False
                End If
            Next
            FillColorGridItem()
            gItem.Redraw = True
        Catch ex As Exception
            MsgBox("Không lấy được định dạng lưới!:" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the item grid, narrow columns are set to width 0 rather than hidden, and the loop
    ''' starts at the first non-fixed column. Every column is locked, then GhiChu is reopened, so
    ''' the grid-level AllowEditing leaves only notes editable.
    ''' </summary>
    Private Sub FormatGrid_Return()
        Try
            gReturn.AllowEditing = True
            gReturn.Redraw = False
            SetFormatGrid(gReturn, "S04F_HoaDonBan.gReturn", LG)
            For i As Integer = gReturn.Cols.Fixed To gReturn.Cols.Count - 1
                If gReturn.Cols(i).Width >= 0 And gReturn.Cols(i).Width < 3 Then
                    gReturn.Cols(i).Width = 0
                End If
                gReturn.Cols(i).AllowEditing = False
            Next
            gReturn.Cols("GhiChu").AllowEditing = True
            gReturn.Redraw = True
        Catch ex As Exception
            MsgBox("Không lấy được định dạng lưới!" & ex.Message)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Recomputes the invoice amounts. IsDiscAmount or isCostAmount keeps a typed discount or
    ''' service amount instead of deriving it from its percent. Example ignoring rounding: items
    ''' total 200000, CK 10 gives 20000, PhiPhucVu 5 gives 10000. A tax rate of 10 gives
    ''' (200000-20000+10000)*0.1 = 19000, so the total is 209000. If 250000 is paid, the change is
    ''' 41000.
    ''' </summary>
    Private Sub TinhTien(ByVal IsDiscAmount As Boolean, ByVal isCostAmount As Boolean)
        Try
            ' Compares the advance with the total before recomputing. Equal values mean the
            ' advance still follows the total, so it may be updated at the end.
            Dim IsChangeTongTien As Boolean = False
            If txtTamUng.aaText <> txtTongTien.aaText Then
                IsChangeTongTien = True
            Else
                IsChangeTongTien = False
            End If

            ' An empty tax code defaults to the first row of the rate list.
            If cboThueSuat.aaValueCode.ToString.Length = 0 Then
                cboThueSuat.aaValueCode = cboThueSuat.aaDataSource.Rows(0).Item(0)
            End If

            If LamTronTongTien = 1 Then
                txtTienHang.aaText = LamTronSo(Sum_Col(dtItem, "ThanhTien"), 3)
            Else
                txtTienHang.aaText = LamTronSo(Sum_Col(dtItem, "ThanhTien"), 2)
            End If

            If Not IsDiscAmount Then
                txtTienCK.aaText = CDbl(txtTienHang.aaText) * CDbl(txtCK.aaText) / 100
            End If
            If Not isCostAmount Then
                txtTienPhiPhucVu.aaText = CDbl(txtPhiPhucVu.aaText) * CDbl(txtTienHang.aaText) / 100
            End If
            ' The checkbox is checked when the discount amount no longer matches its percent,
            ' which marks it as entered by hand. The comparison is exact on doubles.
            If CDbl(txtTienCK.aaText) = CDbl(txtTienHang.aaText) * CDbl(txtCK.aaText) / 100 Then
                chkSTTien.Checked = False
            Else
                chkSTTien.Checked = True
            End If

            If CDbl(txtTienPhiPhucVu.aaText) = CDbl(txtPhiPhucVu.aaText) * CDbl(txtTienHang.aaText) / 100 Then
                chkSTTienPVu.Checked = False
            Else
                chkSTTienPVu.Checked = True
            End If
            ' The tax base is items minus discount plus service charge. The rate is the combo's
            ' display name read as an integer percent. IIf evaluates both arguments, so that name
            ' is converted even when the code is empty.
            txtTienThue.aaText = (CDbl(txtTienHang.aaText) - CDbl(txtTienCK.aaText) + CDbl(txtTienPhiPhucVu.aaText)) * (IIf(cboThueSuat.aaValueCode.ToString.Length = 0, 0, CInt(cboThueSuat.aaValueName) / 100))

            If LamTronTongTien = 1 Then
                txtTongTien.aaText = LamTronSo(CDbl(txtTienHang.aaText) - CDbl(txtTienCK.aaText) + CDbl(txtTienThue.aaText) + CDbl(txtTienPhiPhucVu.aaText), 3)
            Else
                txtTongTien.aaText = CDbl(txtTienHang.aaText) - CDbl(txtTienCK.aaText) + CDbl(txtTienThue.aaText) + CDbl(txtTienPhiPhucVu.aaText)
            End If

            ' Change is given only when the paid amount is non-empty, is not "0", and exceeds the
            ' total. Otherwise it is 0.
            If txtField4.aaText.Length > 0 AndAlso Not txtField4.aaText = "0" AndAlso CDbl(txtField4.aaText) > CDbl(txtTongTien.aaText) Then
                txtTienTraLai.aaText = CDbl(txtField4.aaText) - CDbl(txtTongTien.aaText)
            Else
                txtTienTraLai.aaText = 0
            End If
            ' With GhiNhanCongNo 1 and GiaTriMacDinhKhachDua 1, the paid amount and the advance
            ' follow the new total, but only if the advance matched the total beforehand. A value
            ' typed by hand is therefore kept.
            If GhiNhanCongNo = 1 Then
                If GiaTriMacDinhKhachDua = 0 Then
                    Exit Sub
                ElseIf GiaTriMacDinhKhachDua = 1 Then
                    If Not IsChangeTongTien Then
                        txtField4.aaText = txtTongTien.aaText
                        txtTamUng.aaText = txtTongTien.aaText
                    End If
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#End Region


End Class
