' Handles the sales invoice form's secondary events: applying a chosen promotion, quick table
' selection, and opening dialogs that split bills, split or merge tables, add customers and edit
' printed slips. The form's tables dtInfo, dtItem, dtReturnItem and dtKhuyenMaiTangHang are shared
' by all the handlers. The "KMTangHang" path sums non-promotional quantities per item code and
' loads the promotion's rows through a stored procedure. It passes each NhomKM group to
' TinhToanKhuyenMaiTangHang, then merges the rows left in dtKhuyenMaiTangHang into dtItem as
' promotional lines. Handlers that change the bill then call TinhTien, LuuHoaDon_Tmp and
' LuuHoaDon_Tmp_AfterSave, in that order.
Imports sys_InheritsForm.CStatus_Form
Imports C1.Win.C1FlexGrid
Imports sys_ConData.sys_ConData
Imports sys_Utility.FunctionUtility
Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4


#Region "Khuyen mai"
    ''' <summary>
    ''' Applies the promotion in the selected row dr, branching on its LoaiKMai. A "KMMaHang" row or
    ''' any unmatched type skips straight to the recalculation and save at the end.
    ''' </summary>
    Private Sub sfCTKM_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sfCTKM.aaItemSelected
        Try
            Dim dtLy, dtKMTangHang As DataTable
            Dim drSua As DataRow
            Dim drLy() As DataRow
            Dim dr1() As DataRow
            Dim dtKMai, dtTang As DataTable
            Dim sl As Double
            Dim k As Integer
            ' The bill-level promotion sends the promotion code ID1 and the current goods total to
            ' S07S_TinhChietKhauHoaDon. The result is used only when exactly one row comes back;
            ' zero or several rows leave the discount fields unchanged.
            If dr("LoaiKMai") = "KMHoaDon" Then
                MdBanHang.obj.Add_NewCommand("S07S_TinhChietKhauHoaDon", cmdType.proc)
                MdBanHang.obj.Add_MyParametersCommand("@MaKM", SqlDbType.NVarChar, dr("ID1"))
                ' Thousands separators are stripped before conversion, so a goods total shown as
                ' "1,250,000" is sent as 1250000.
                MdBanHang.obj.Add_MyParametersCommand("@SoTien", SqlDbType.Float, Format(CDbl(txtTienHang.aaText.Replace(",", "")), ""))
                dtLy = MdBanHang.obj.ExecCommand_ReturnTable(MdBanHang.obj.Get_NewCommand())
                If dtLy.Rows.Count = 1 Then
                    ' STCK False means the result is a percentage in CK, and STCK True means an
                    ' amount in TienCK. The matching checkbox is set, and the field's Leave
                    ' handler is called directly so its own follow-up runs without a focus change.
                    If dtLy.Rows(0)("STCK") = False Then
                        txtCK.aaText = dtLy.Rows(0)("CK")
                        chkSTTien.Checked = False
                        txtCK_Leave(Nothing, Nothing)
                    ElseIf dtLy.Rows(0)("STCK") = True Then
                        txtTienCK.aaText = dtLy.Rows(0)("TienCK")
                        chkSTTien.Checked = True
                        txtTienCK_Leave(Nothing, Nothing)
                    End If

                End If
            ElseIf dr("LoaiKMai") = "KMMaHang" Then
                'Not Code
            ElseIf dr("LoaiKMai") = "KMTangHang" Then
                ' Clearing first keeps results from a previous selection out of this calculation.
                dtKhuyenMaiTangHang.Clear()
                ' Clone copies only dtItem's schema, so dtKMTangHang starts empty with the same
                ' columns.
                dtKMTangHang = dtItem.Clone
                sl = 0
                'Tính số lượng món ăn  *********************************
                For Each r As DataRow In dtItem.Rows
                    ' Builds one row per item code holding the summed quantity of its
                    ' non-promotional lines. For example, lines A×2, A×3 and a promotional A×1
                    ' give A = 5. Codes already summed are skipped, and codes with only
                    ' promotional lines get no row.
                    If dtKMTangHang.Select("MaHang = '" & r("MaHang") & "'").Length = 0 Then
                        dr1 = dtItem.Select("MaHang = '" & r("MaHang") & "' and KhuyenMai = False")
                        If dr1.Length > 0 Then
                            sl = 0
                            For k = 0 To dr1.Length - 1
                                sl = sl + dr1(k)("SoLuong")
                            Next
                            drSua = dtKMTangHang.NewRow
                            drSua("MaHang") = r("MaHang")
                            drSua("SoLuong") = sl
                            dtKMTangHang.Rows.Add(drSua)
                        End If
                    End If
                Next

                'Tính khuyến mãi tặng hàng  *********************************
                MdBanHang.obj.Add_NewCommand("S07S_LayChietKhauHangTangHang", cmdType.proc)
                MdBanHang.obj.Add_MyParametersCommand("@MaKM", SqlDbType.NVarChar, dr("ID1"))
                dtLy = MdBanHang.obj.ExecCommand_ReturnTable(MdBanHang.obj.Get_NewCommand())
                ' The two clones are refilled for each group and always have the procedure's
                ' column layout.
                dtKMai = dtLy.Clone
                dtTang = dtLy.Clone

                For Each r As DataRow In dtLy.Rows
                    ' Each NhomKM group is processed once; a group already present in
                    ' dtKhuyenMaiTangHang is skipped when later rows of the same group come up.
                    If dtKhuyenMaiTangHang.Select("NhomKM = " & r("NhomKM")).Length = 0 Then
                        Dim z As Integer
                        dtKMai.Clear()
                        dtTang.Clear()
                        ' Rows of the group with KMai False go to dtKMai and rows with KMai True
                        ' go to dtTang. ItemArray copies the values into new rows of the clone.
                        drLy = dtLy.Select("NhomKM = " & r("NhomKM") & " and KMai = False")
                        For z = 0 To drLy.Length - 1
                            dtKMai.Rows.Add(drLy(z).ItemArray)
                        Next
                        drLy = dtLy.Select("NhomKM = " & r("NhomKM") & " and KMai = True")
                        For z = 0 To drLy.Length - 1
                            dtTang.Rows.Add(drLy(z).ItemArray)
                        Next
                        TinhToanKhuyenMaiTangHang(dtKMTangHang, dtKMai, dtTang, r("NhomKM"))
                    End If
                Next

                'Xác định số lượng hàng tặng còn lại chưa cho vào món ăn: số lượng hàng tặng - số lượng chưa thêm mã
                For Each r As DataRow In dtKhuyenMaiTangHang.Rows
                    ' Fields of a Deleted row cannot be read through the default version, so
                    ' deleted and detached rows are left out.
                    If r.RowState <> DataRowState.Deleted And r.RowState <> DataRowState.Detached Then
                        ' When no open promotional line exists for the code (KhuyenMai True,
                        ' TrangThai 0), a new line is built. Otherwise the existing line's
                        ' quantity is increased.
                        If dtItem.Select("MaHang = '" & r("MaHang") & "' and KhuyenMai=True and TrangThai = 0").Length = 0 Then
                            drSua = dtItem.NewRow
                            drSua("MaHang") = r("MaHang")
                            drSua("TenHang") = r("TenHang")
                            drSua("DVT") = r("DVT")
                            ' The quantity is the promoted amount minus TinhTongSLDaKhuyenMai for
                            ' the code. For example, 3 − 1 gives 2.
                            drSua("SoLuong") = r("SoLuong") - TinhTongSLDaKhuyenMai(r("MaHang"))
                            ' With ThoiDiemLayGiaBan = 0, the price is looked up at the hour and
                            ' minute of dtInfo's Field3 when that parses as a date, and at the
                            ' current time otherwise. Any other setting always uses the current
                            ' time.
                            drSua("GiaBan") = IIf(ThoiDiemLayGiaBan = 0, GetPrice(r("MaHang").ToString, txtMaKV.aaText, IIf(IsDate(dtInfo.Rows(0).Item("Field3")), CDate(dtInfo.Rows(0).Item("Field3")).Hour, Date.Now.Hour), IIf(IsDate(dtInfo.Rows(0).Item("Field3")), CDate(dtInfo.Rows(0).Item("Field3")).Minute, Date.Now.Minute)), GetPrice(r("MaHang").ToString, txtMaKV.aaText, Date.Now.Hour, Date.Now.Minute))
                            drSua("GiaTruoc") = 0
                            drSua("GiaVon") = 0
                            drSua("KhuyenMai") = True
                            ' TienHang and TienCK are both quantity × price with CK at 100, so the
                            ' whole line is discounted and ThanhTien stays 0. For example, 2 ×
                            ' 15000 gives 30000 in both fields.
                            drSua("TienHang") = drSua("SoLuong") * drSua("GiaBan")
                            drSua("CK") = 100
                            drSua("TienCK") = drSua("SoLuong") * drSua("GiaBan")
                            drSua("CK2") = 0
                            drSua("TienCK2") = 0
                            drSua("ThanhTien") = 0
                            drSua("MaKho") = "KBH"
                            drSua("TrangThai") = 0
                            drSua("STTien") = 0
                            drSua("STCK") = False
                            ' SoLuongDaThemVao is set to the full promoted quantity for this code.
                            r("SoLuongDaThemVao") = r("SoLuong")
                            dtItem.Rows.Add(drSua)
                            ' A line whose computed quantity is zero does not stay in dtItem.
                            If drSua("SoLuong") = 0 Then dtItem.Rows.Remove(drSua)
                        Else
                            ' Uses the first matching open promotional line; the same
                            ' promoted-minus-already-given difference is added to its quantity.
                            k = dtItem.Rows.IndexOf(dtItem.Select("MaHang = '" & r("MaHang") & "' and KhuyenMai=True and TrangThai = 0")(0))
                            dtItem.Rows(k).Item("SoLuong") += (r("SoLuong") - TinhTongSLDaKhuyenMai(r("MaHang")))
                        End If
                    End If
                Next
            End If
            ' Every promotion type ends here: totals are recomputed from both checkbox states,
            ' then the temporary invoice is saved. An exception at any earlier step skips these
            ' calls and only shows the message.
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(True)
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
#End Region

    Private Sub txtChonBan_aaKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtChonBan.aaKeyDown
        Try
            ' Any key press in the table chooser raises flagChonBanNhanh; nothing in this handler
            ' resets it.
            flagChonBanNhanh = True
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub txtChonBan_aaKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtChonBan.aaKeyUp
        ' Acts only on Enter while txtDishID is not focused. Focus moves to txtDishID before the
        ' table lookup.
        If e.KeyCode = Keys.Enter AndAlso txtDishID.Focused = False Then
            txtDishID.Focus()
            Dim dtBanDat, dtBanDaDat As DataTable
            Dim drBanDat() As DataRow
            dtBanDaDat = MdBanHang.GetList_BanDaDat()
            ' The chosen table is matched against booked tables by area (aaValueName) and table
            ' code (aaValueCode).
            drBanDat = dtBanDaDat.Select("MaKV = '" & txtChonBan.aaValueName & "' and MaBan = '" & txtChonBan.aaValueCode & "'")
            ' With no booking for the table, a new invoice is started and the table and area
            ' fields are filled from the chooser.
            If drBanDat.Length = 0 Then
                NewMode()
                txtMaBan.aaText = txtChonBan.aaValueCode
                txtMaKV.aaText = txtChonBan.aaValueName
                txtAreaName.aaText = txtChonBan.aaField3
                Label6.Text = txtMaBan.aaText & " - " & txtAreaName.aaText
                ' Timing is offered only when both settings equal 1. Choosing Yes stores the
                ' current date, hour and minute as entry time, locks chkTinhGio and saves the
                ' bill. Hour and minute are integers, so 09:05 shows as "9:5".
                If MdBanHang.TinhGioKhiChonBan = 1 And MdBanHang.isTinhTienGio = 1 Then
                    If MessageBox.Show("Bạn có muốn tính giờ cho bàn vừa chọn?", "Thong Bao", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        chkTinhGio.Checked = True
                        chkTinhGio.Enabled = False
                        dtpNgayVao.aaValue = Now
                        txtGioVao.aaText = Now.Hour
                        txtPhutVao.aaText = Now.Minute
                        lblNgayGioVao.Text = "Ngày giờ vào: " & Format(dtpNgayVao.aaValue, "dd/MM/yyyy") & "   " & txtGioVao.aaText & ":" & txtPhutVao.aaText
                        TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                        LuuHoaDon_Tmp(False)
                        LuuHoaDon_Tmp_AfterSave(False)
                    End If
                End If
            Else
                ' The first booking's ID1 is loaded into the four form tables, and the form enters
                ' Edit mode only if the header came back.
                GetData(drBanDat(0)("ID1"), dtInfo, dtItem, dtReturnInfo, dtReturnItem, False)
                If dtInfo.Rows.Count > 0 Then
                    mode = Status_Form.Edit
                    SetDataControl()
                    txtAreaName.aaText = txtChonBan.aaField3
                    txtTienTraLai.aaText = 0
                    SetColorTable(iTableRow, iTableCol, drInfo("TrangThai"))
                    ' Status 2 is the same status that the table split handler refuses as already
                    ' printed for payment. In that state the fee and discount fields follow
                    ' LnkSuaCKSauKhiInHD.Enabled; in any other state they stay editable.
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
                    ' Card details come from dtDSTheVip. With no card code, or a code missing
                    ' from the list, the fields are reset to 1900-01-01 and zeros.
                    Dim dr As DataRow() = {}
                    If txtMaTheVip.aaText.Trim.Length > 0 Then
                        dr = dtDSTheVip.Select("MaThe='" & txtMaTheVip.aaText & "'")
                    End If
                    If dr.Length > 0 Then
                        txtTenKH1.aaText = dr(0)("TenKH").ToString
                        txtDiaChi1.aaText = dr(0)("DiaChi").ToString
                        txtDienThoai1.aaText = dr(0)("DienThoai").ToString
                        dtpNgayPhatHanh.aaValue = dr(0)("NgayPhatHanh")
                        dtpNgayHetHan.aaValue = dr(0)("NgayHetHan")
                        chkSuDung01.aaChecked = dr(0)("SuDung")
                        txtMucChietKhau.aaText = dr(0)("MucChietKhau").ToString
                        txtDiemTichLuy.aaText = dr(0)("DiemTichLuy").ToString
                    Else
                        txtTenKH1.aaText = ""
                        txtDiaChi1.aaText = ""
                        txtDienThoai1.aaText = ""
                        dtpNgayPhatHanh.aaValue = New Date(1900, 1, 1)
                        dtpNgayHetHan.aaValue = New Date(1900, 1, 1)
                        chkSuDung01.aaChecked = False
                        txtMucChietKhau.aaText = 0
                        txtDiemTichLuy.aaText = 0
                    End If

                    ' Only with hourly billing on: the entry label is rebuilt, and the whole form
                    ' is disabled for status 2 and enabled otherwise.
                    If MdBanHang.isTinhTienGio = 1 Then
                        lblNgayGioVao.Text = "Ngày giờ vào: " & Format(dtpNgayVao.aaValue, "dd/MM/yyyy") & " " & txtGioVao.aaText & ":" & txtPhutVao.aaText
                        chkTinhGio.Enabled = False
                        If txtTrangThai.aaText = 2 Then
                            SetEnableControl(False, Me)
                        Else
                            SetEnableControl(True, Me)
                        End If
                    End If
                    ' Painting is suspended while both grids are rebound and formatted, so each
                    ' grid repaints once at the end.
                    gItem.Redraw = False
                    gReturn.Redraw = False
                    gItem.DataSource = dtItem
                    FormatGrid_Item()
                    gReturn.DataSource = dtReturnItem
                    FormatGrid_Return()
                    gItem.Redraw = True
                    gReturn.Redraw = True
                    Label6.Text = txtMaBan.aaText & " - " & txtAreaName.aaText
                End If
            End If
        End If
    End Sub

    Private Sub LnkTachBill_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkTachBill.LinkClicked
        Try
            ' Does nothing without a header and at least one item line.
            If dtInfo.Rows.Count = 0 OrElse dtItem.Rows.Count = 0 Then Exit Sub
            ' Saves the current bill before the split dialog opens, but only when an invoice ID
            ' exists.
            If txtID1.aaText <> "" AndAlso dtInfo.Rows.Count > 0 And (dtItem.Rows.Count > 0 Or dtReturnItem.Rows.Count > 0 Or chkTinhGio.Checked) Then
                LuuHoaDon_Tmp(False)
                LuuHoaDon_Tmp_AfterSave(False)
            End If
            ' The dialog is held in aaReloadChungTu so its reload event reaches the handler below;
            ' it is disposed once the modal dialog closes.
            aaReloadChungTu = New S04F_TachBill02(txtID1.aaText, txtID2.aaText, txtMaKV.aaText, txtMaBan.aaText, MdBanHang.obj, MdBanHang.strUser, MdBanHang.lg)
            aaReloadChungTu.ShowDialog()
            aaReloadChungTu.Dispose()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Reacts only when the dialog reports a split. bReloadCT is True only for the duration of the
    ''' gTable_MouseDown call.
    ''' </summary>
    Private Sub aaReloadChungTu_aaReloadChungTu(ByVal MaPhieu As String, ByVal MaKV As String, ByVal MaBan As String, ByVal isTachBill As Boolean) Handles aaReloadChungTu.aaReloadChungTu
        If isTachBill Then
            bReloadCT = True
            gTable_MouseDown(Nothing, Nothing)
            bReloadCT = False
        End If
    End Sub
    Private Sub LnkSuaPhieuTT_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkSuaPhieuTT.LinkClicked
        Try
            ' The wait cursor is restored on both the normal and the error path.
            Me.Cursor = Cursors.WaitCursor
            WriteXML_PhieuThanhToan(True)
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Lỗi:" & ex.Message, , "RalneTix")
            Exit Sub
        End Try
    End Sub
    Private Sub cboMaKH_aaClickAddNew(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMaKH.aaClickAddNew
        Try
            ' The customer form is kept in _aaRefreshKhachHang and shown modelessly, so its
            ' refresh event can reload the customer list while this form stays usable.
            _aaRefreshKhachHang = New S00_DanhMuc.S00F_KhachHang(MdBanHang.obj, MdBanHang.sec, MdBanHang.lg, MdBanHang.strUser, "KH")
            _aaRefreshKhachHang.Show()
        Catch ex As Exception
            ' Errors here are reported in a message.
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try
    End Sub
    Private Sub _aaRefreshKhachHang_aaRefreshKhachHang() Handles _aaRefreshKhachHang.aaRefreshKhachHang
        Try
            ' Rebinds cboMaKH to a fresh customer code and name list. Failures here are ignored
            ' without a message.
            Dim dt As DataTable = MdBanHang.objDanhMuc.GetCodeName_KhachHang()
            cboMaKH.aaDataSource = dt
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    Private Sub LnkSuaPhieuTraMon_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkSuaPhieuTraMon.LinkClicked
        ' Unlike the neighbouring link handlers, this call has no Try block around it.
        WriteXML_PhieuTraMon(True)
    End Sub

    Private Sub LnkSuaPhieuCheBien_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkSuaPhieuCheBien.LinkClicked
        WriteXML_PhieuCheBien(True)
    End Sub

    Private Sub lnkTachGopBan_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTachGopBan.LinkClicked
        Try
            ' The checks run in order: item lines exist, a table is chosen, and the bill is not in
            ' status 2. An empty dtInfo makes Rows(0) throw, and the Catch shows that as a
            ' message.
            If dtItem.Rows.Count = 0 Then Exit Sub
            If txtMaKV.aaText = "" Or txtMaBan.aaText = "" Then
                MessageBox.Show("Bạn chưa chọn bàn. Click vào lưới khu vực - bàn để chọn bàn cần chuyển.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If dtInfo.Rows(0)("TrangThai") = 2 Then
                MessageBox.Show("Bàn đã in thanh toán, không được phép tách món/tách bàn.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The table split dialog gets the item discount table plus the current area, table and
            ' invoice codes. It is shown modally and disposed afterwards.
            fTachBan = New S04F_TachBan(dtChietKhauHangHoa, MdBanHang.obj, MdBanHang.sec, txtMaKV.aaText, txtMaBan.aaText, txtID1.aaText, MdBanHang.strUser, MdBanHang.lg)
            fTachBan.ShowDialog()
            fTachBan.Dispose()
        Catch ex As Exception
            MsgBox("Lỗi." & vbCrLf & ex.Message, , "RalneTix")
            Exit Sub
        End Try
    End Sub
End Class
