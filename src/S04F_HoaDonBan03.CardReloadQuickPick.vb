' Runs the VIP card lookup, table selection and time-charge parsing for a sales bill form. Picking
' a table through txtChonBan either starts an empty bill or reloads that table's saved temporary
' bill into dtInfo, dtItem and the two return tables, then rebinds the grids. Both the card
' handler and the table handler copy a matching dtDSTheVip row into the customer and discount
' fields. The card handler then reruns the discount calculation through txtDiscount_Leave. The two
' VisibleChanged handlers keep the last position of the time and card panels in form-level fields.
Imports sys_Utility.clsFunctions
Imports sys_Utility.Report
Imports sys_Utility.Number2Words
Imports S00_DanhMuc
Imports S07_KhuyenMai
Imports POSReport

Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

    ''' <summary>
    ''' The card code comes from aaValueCode, not from the typed text, and is copied into
    ''' txtMaTheVip before the lookup.
    ''' </summary>
    Private Sub txtMaTheVip1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaTheVip1.Validated
        Try
            ' A blank entry returns at once and leaves the previous card's fields as they were.
            If txtMaTheVip1.aaText.Trim.Length = 0 Then Exit Sub
            txtMaTheVip.aaText = txtMaTheVip1.aaValueCode
            chkSuDung01.Enabled = False : dtpNgayPhatHanh.Enabled = False : dtpNgayHetHan.Enabled = False
            Dim R As DataRow() = dtDSTheVip.Select("MaThe='" & txtMaTheVip.aaText & "'")
            If R.Length > 0 Then
                ' With status 2 and the post-print discount right off, the handler shows a message
                ' and returns; the card code and the disabled fields set above stay in place.
                If txtTrangThai.aaText = 2 And LnkSuaCKSauKhiInHD.Enabled = False Then
                    MessageBox.Show("User đăng nhập không đủ quyền " & vbCrLf & _
                        "  để chiết khấu sau khi bàn đã in hóa đơn.", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                txtTenKH1.aaText = R(0)("TenKH").ToString
                txtDiaChi1.aaText = R(0)("DiaChi").ToString
                txtDienThoai1.aaText = R(0)("DienThoai").ToString
                dtpNgayPhatHanh.aaValue = R(0)("NgayPhatHanh")
                dtpNgayHetHan.aaValue = R(0)("NgayHetHan")
                chkSuDung01.aaChecked = R(0)("SuDung")
                txtMucChietKhau.aaText = R(0)("MucChietKhau").ToString
                txtDiemTichLuy.aaText = R(0)("DiemTichLuy").ToString
                ' The discount applies only for an active card: MucChietKhau 10 with SuDung
                ' checked gives txtCK 10, and an inactive card gives 0.
                If chkSuDung01.aaChecked Then
                    txtCK.aaText = txtMucChietKhau.aaText
                Else
                    txtCK.aaText = 0
                End If
                ' Passing Nothing runs the same recalculation as when the user leaves the discount
                ' box.
                Call txtDiscount_Leave(Nothing, Nothing)
            Else
                ' An unknown code blanks the customer fields, sets both dates to 1 January 1900,
                ' marks the card as in use and zeroes the discount.
                txtTenKH1.aaText = ""
                txtDiaChi1.aaText = ""
                txtDienThoai1.aaText = ""
                dtpNgayPhatHanh.aaValue = CDate("01/01/1900")
                dtpNgayHetHan.aaValue = CDate("01/01/1900")
                chkSuDung01.aaChecked = True
                txtMucChietKhau.aaText = 0
                txtDiemTichLuy.aaText = 0
                txtCK.aaText = 0
                Call txtDiscount_Leave(Nothing, Nothing)
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Only split-bill reloads act; they rerun the table click handler with no sender or arguments.
    ''' </summary>
    Private Sub aaReloadChungTu_aaReloadChungTu(ByVal MaPhieu As String, _
        ByVal MaKV As String, ByVal MaBan As String, ByVal isTachBill As Boolean) Handles aaReloadChungTu.aaReloadChungTu
        If isTachBill Then
            Call gTable_MouseDown(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds dtTinhGio1's columns on every call, then copies each dtItem row with MaHang
    ''' 'TienGio'.
    ''' </summary>
    Private Sub LaydtTinhTienGio()
        Try
            Dim R As DataRow() = dtItem.Select("MaHang = 'TienGio'")
            dtTinhGio1.Columns.Clear()
            dtTinhGio1.Rows.Clear()
            dtTinhGio1.Columns.Add("MaHang")
            dtTinhGio1.Columns.Add("TenHang")
            dtTinhGio1.Columns.Add("SoLuong", GetType(Double))
            dtTinhGio1.Columns.Add("GiaBan", GetType(Double))
            dtTinhGio1.Columns.Add("ThanhTien", GetType(Double))
            dtTinhGio1.Columns.Add("GioVao")
            dtTinhGio1.Columns.Add("GioRa")
            dtTinhGio1.Columns.Add("SoGio")
            If R.Length > 0 Then
                For i As Integer = 0 To R.Length - 1
                    Dim r1 As DataRow = dtTinhGio1.NewRow
                    r1("MaHang") = R(i)("MaHang")
                    r1("TenHang") = R(i)("TenHang")
                    r1("SoLuong") = R(i)("SoLuong")
                    r1("GiaBan") = R(i)("GiaBan")
                    r1("ThanhTien") = R(i)("ThanhTien")
                    ' GhiChu is expected as "in->out,hours": "08:00->10:30,2.5" gives GioVao
                    ' "08:00", GioRa "10:30" and SoGio "2.5". A note without a comma or arrow
                    ' causes an index error, which is rethrown.
                    Dim sTach() As String = R(i)("GhiChu").ToString.Split(","c)
                    Dim sTach1() As String = sTach(0).Replace("->", ",").Split(","c)
                    r1("GioVao") = sTach1(0)
                    r1("GioRa") = sTach1(1)
                    r1("SoGio") = sTach(1)
                    dtTinhGio1.Rows.Add(r1)
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Every key down reads the chosen table from the picker and then either opens a new bill or
    ''' loads the stored one.
    ''' </summary>
    Private Sub txtChonBan_aaKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtChonBan.aaKeyDown
        Try
            txtMaBan.aaText = txtChonBan.aaValueCode
            txtMaKV.aaText = txtChonBan.aaValueName
            txtAreaName.aaText = txtChonBan.aaField3
            flagChonBanCodeName = True

            Dim tblBanDaDat As DataTable = GetList_BanDaDat()
            ' No saved bill for this area and table means a new bill.
            If tblBanDaDat.Select("MaKV = '" & txtMaKV.aaText & "' and MaBan = '" & txtMaBan.aaText & "'").Length = 0 Then
                ' The new bill starts clean, as a free table clicked on the floor map does.
                RefreshControl(Me)
                ' RefreshControl clears the form, so the table fields are set again from the
                ' picker.
                txtMaBan.aaText = txtChonBan.aaValueCode
                txtMaKV.aaText = txtChonBan.aaValueName
                txtAreaName.aaText = txtChonBan.aaField3

                aaGetMaDVCS()
                aaGetCounter() ' Lấy số chứng từ
                dtInfo.Rows(0)("ID1") = txtID1.aaText
                dtInfo.Rows(0)("ID2") = txtID2.aaText

                f_CT = True
                ' dtInfo is left with one new row, and drInfo points to it; GetControlText later
                ' writes the form into that row.
                dtInfo.Rows.Clear()
                drInfo = dtInfo.NewRow
                dtInfo.Rows.Add(drInfo)

                ' The item and return tables are emptied so the grids show nothing from the
                ' previous table.
                dtItem.Rows.Clear()
                dtReturn_Info.Rows.Clear()
                dtReturn_Item.Rows.Clear()

                ' Defaults for a new bill: walk-in customer, the logged-in staff member, payment
                ' TM and one guest.
                cboMaKH.aaValueCode = "KhachLe"
                cboMaNVLap.aaValueCode = strNVDangNhap
                cboLoaiThanhToan.aaValueCode = "TM"
                txtSoKhachHang.aaText = 1

                ' Both flags must equal 1 before the user is asked about timing. A Yes stamps the
                ' entry time as now, recomputes totals and saves the bill as a temporary invoice
                ' before any dish is added.
                If TinhGioKhiChonBan = 1 And isTinhTienGio = 1 Then
                    Dim sRes As DialogResult = MessageBox.Show("Bạn có muốn tính giờ cho bàn vừa chọn?", "Thong Bao", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If sRes = Windows.Forms.DialogResult.Yes Then
                        chkTinhGio.Checked = True
                        ' The checkbox stays editable only when the user holds the right to delete
                        ' the time charge.
                        chkTinhGio.Enabled = LnkChoXoaTienGio.Enabled
                        dtpNgayVao.aaValue = Now
                        txtGioVao.aaText = Now.Hour
                        txtPhutVao.aaText = Now.Minute
                        lblNgayGioVao.Text = "Ngày giờ vào: " & Format(dtpNgayVao.aaValue, "dd/MM/yyyy") & "   " & txtGioVao.aaText & ":" & txtPhutVao.aaText
                        Call TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                        GetControlText(drInfo, Me)
                        SaveInvoiceTemp(False)
                        AfterToSave_InvoiceTemp(0)
                    End If
                End If

            Else

                ' The four tables are filled from the stored bill. drInfo is rebound only when a
                ' header row came back; otherwise it keeps its previous row.
                GetData_SaleInvoice_Temp(txtMaBan.aaText, txtMaKV.aaText, lg, dtInfo, dtItem, dtReturn_Info, dtReturn_Item)
                If dtInfo.Rows.Count > 0 Then
                    drInfo = dtInfo.Rows(0)
                End If

                ' The change due is zeroed here and recomputed at the end of this branch.
                txtTienTraLai.aaText = 0
                SetControlText(drInfo, Me)
                cboMaNVLap.aaValueCode = strNVDangNhap

                ' The array starts empty, so a blank card code skips the lookup; this path marks
                ' an unknown card as not in use.
                Dim R As DataRow() = {}
                If txtMaTheVip.aaText.Trim.Length > 0 Then
                    R = dtDSTheVip.Select("MaThe='" & txtMaTheVip.aaText & "'")
                End If
                If R.Length > 0 Then
                    txtTenKH1.aaText = R(0)("TenKH").ToString
                    txtDiaChi1.aaText = R(0)("DiaChi").ToString
                    txtDienThoai1.aaText = R(0)("DienThoai").ToString
                    dtpNgayPhatHanh.aaValue = R(0)("NgayPhatHanh")
                    dtpNgayHetHan.aaValue = R(0)("NgayHetHan")
                    chkSuDung01.aaChecked = R(0)("SuDung")
                    txtMucChietKhau.aaText = R(0)("MucChietKhau").ToString
                    txtDiemTichLuy.aaText = R(0)("DiemTichLuy").ToString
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

                ' Redraw stays off while both grids are rebound and formatted, and is turned on
                ' again afterwards.
                gItem.Redraw = False
                gReturn.Redraw = False
                gItem.DataSource = dtItem
                FormatGrid_Item()
                gReturn.DataSource = dtReturn_Item
                FormatGrid_Return()
                gItem.Redraw = True
                gReturn.Redraw = True

                If isTinhTienGio = 1 Then
                    lblNgayGioVao.Text = "Ngày giờ vào: " & Format(dtpNgayVao.aaValue, "dd/MM/yyyy") & " " & txtGioVao.aaText & ":" & txtPhutVao.aaText
                    If chkTinhGio.Checked Then
                        chkTinhGio.Enabled = LnkChoXoaTienGio.Enabled
                    Else
                        chkTinhGio.Enabled = True
                    End If
                    ' Status 2 locks the form's controls, but only when time billing is on.
                    If txtTrangThai.aaText = 2 Then
                        SetEnableControl(False, Me)
                    Else
                        SetEnableControl(True, Me)
                    End If
                End If

                ' Applied whatever isTinhTienGio holds: a checked timer follows the delete-time
                ' right, and an unchecked one stays editable.
                If chkTinhGio.Checked Then chkTinhGio.Enabled = LnkChoXoaTienGio.Enabled
                If chkTinhGio.Checked = False Then
                    chkTinhGio.Enabled = True
                End If
                ' Recomputes the change from the loaded amounts.
                txtTienKhachDua_aaTextChanged(Nothing, Nothing)

            End If
            ' Clears the dish entry, sets quantity to 1 and focuses the dish box so the next dish
            ' can be keyed in at once.
            txtDishID.aaValueCode = "" : txtDishID.aaText = "" : txtDishID.Focus()
            txtQty.aaText = 1

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Enter moves focus to the dish box unless it already has it.
    ''' </summary>
    Private Sub txtChonBan_aaKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtChonBan.aaKeyUp
        If e.KeyCode = Keys.Enter Then
            If txtDishID.Focused Then
            Else
                txtDishID.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the customer form; its refresh event, handled below, reloads the customer list. Errors
    ''' are ignored.
    ''' </summary>
    Private Sub cboMaKH_aaClickAddNew(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMaKH.aaClickAddNew
        Try
            _aaRefreshKhachHang = New S00F_KhachHang(obj, sec, lg, strUser, "KH")
            _aaRefreshKhachHang.Show()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds cboMaKH to a fresh customer list after the customer form raises its refresh event;
    ''' errors are ignored.
    ''' </summary>
    Private Sub _aaRefreshKhachHang_aaRefreshKhachHang() Handles _aaRefreshKhachHang.aaRefreshKhachHang
        Try
            Dim tblKhachHang As DataTable = CType(objDanhMuc.GetCodeName_KhachHang(), DataTable)
            cboMaKH.aaDataSource = tblKhachHang
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns the entry date, hour and minute fields on or off together.
    ''' </summary>
    Private Sub EnableTienGio(ByVal isEnable As Boolean)
        dtpNgayVao.Enabled = isEnable
        txtGioVao.Enabled = isEnable
        txtPhutVao.Enabled = isEnable
    End Sub

    ''' <summary>
    ''' Stores the panel's position in TinhGio_x and TinhGio_y whenever the panel is hidden.
    ''' </summary>
    Private Sub pnlTienGio_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTienGio.VisibleChanged
        If pnlTienGio.Visible = False Then
            TinhGio_x = pnlTienGio.Left
            TinhGio_y = pnlTienGio.Top
        End If
    End Sub

    ''' <summary>
    ''' Stores the card panel's position in TheVip_x and TheVip_y whenever it is hidden.
    ''' </summary>
    Private Sub panTheVip_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles panTheVip.VisibleChanged
        If panTheVip.Visible = False Then
            TheVip_x = panTheVip.Left
            TheVip_y = panTheVip.Top
        End If
    End Sub

End Class
