' Prepares the sales invoice form: SetUpForm loads system parameters, promotions, VIP cards,
' staff, customer, tax, payment and goods lists, then creates grid cell styles, reads saved button
' positions and two optional XML files next to the executable. The styles cs1 to cs4 created in
' SetUpForm are what SetColorTable applies, and FillColorGridTable_IsOrder calls SetColorTable for
' each ordered table, so SetUpForm must run before any table colouring. RefreshControl resets
' input controls, and FormatGrid_Item and FormatGrid_Return apply saved grid layouts and then lock
' editing column by column. Most methods rethrow errors to the caller, but SetupTinhTienGio and
' both grid formatters show a message box instead.
Imports sg_Controls
Imports System.Windows.Forms
Imports System.Drawing
Imports sys_ConData
Imports sys_InheritsForm
Imports C1.Win.C1FlexGrid

Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

    ''' <summary>
    ''' Walks the control tree depth first: each sg_ control is reset by its type (numeric text box
    ''' to "0", other text boxes to empty, two-column combo to its first item, check box unchecked,
    ''' date picker to the current time), then every child is visited, so passing the form clears
    ''' all nested inputs.
    ''' </summary>
    Private Sub RefreshControl(ByVal ctrl As Control)
        Try
            '' Refresh all text '' 
            If TypeOf ctrl Is myBaseCtr Then
                If TypeOf ctrl Is sg_TextBox Then
                    With CType(ctrl, sg_TextBox)
                        If .aaOnlyNumber Then
                            .aaText = "0"
                        Else
                            .aaText = ""
                        End If
                    End With
                ElseIf TypeOf ctrl Is sg_ComboTwoCol Then
                    CType(ctrl, sg_ComboTwoCol).aaSelectIndex = 0
                ElseIf TypeOf ctrl Is sg_CheckBox Then
                    CType(ctrl, sg_CheckBox).aaChecked = False
                ElseIf TypeOf ctrl Is sg_DateTimePicker Then
                    CType(ctrl, sg_DateTimePicker).aaValue = Now
                End If
            End If

            ' A plain check box is cleared unless its Tag is "N", which lets a check box keep its
            ' state across a reset.
            If TypeOf ctrl Is CheckBox And ctrl.Tag <> "N" Then
                CType(ctrl, CheckBox).Checked = False
            End If

            For Each Ctr As Control In ctrl.Controls
                RefreshControl(Ctr)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub SetUpForm()
        Try
            '' Lấy tham số hệ thống
            SoLanInPhieu = objDanhMuc.GetThamSoHeThong("SoLanInPhieu")
            SoLanInCheBien = objDanhMuc.GetThamSoHeThong("SoLanInCheBien")
            SoLanInTraMon = objDanhMuc.GetThamSoHeThong("SoLanInTraMon")
            PhieuTTMacDinh = objDanhMuc.GetThamSoHeThong("PhieuTTMacDinh")
            FormatDate = objDanhMuc.GetThamSoHeThong("FormatDate")
            FormatNumExcel = objDanhMuc.GetThamSoHeThong("FormatNumExcel")
            formatNumReport = objDanhMuc.GetThamSoHeThong("FormatNumReport")
            TinhGioKhiChonBan = objDanhMuc.GetThamSoHeThong("TinhGioKhiChonBan")
            LuuPhieuKhiInHD = objDanhMuc.GetThamSoHeThong("LuuPhieuKhiInHD")
            ChonBanMacDinh = objDanhMuc.GetThamSoHeThong("ChonBanMacDinh")
            GhiNhanCongNo = objDanhMuc.GetThamSoHeThong("GhiNhanCongNo")
            GiaTriMacDinhKhachDua = objDanhMuc.GetThamSoHeThong("GiaTriMacDinhKhachDua")
            Message_InHoaDon = objDanhMuc.GetThamSoHeThong("Message_InHoaDon")


            ' Promotions valid on today's date, then item discounts fetched through the stored
            ' procedure with an empty @MaKM and kept in dtChietKhauHangHoa.
            dtCTKM = CTKM.LayChuongTrinhKM(Date.Now)
            obj.Add_NewCommand("S07S_LayChietKhauHangHoa", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@MaKM", SqlDbType.NVarChar, "")
            dtChietKhauHangHoa = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            ' The VIP panel starts hidden, and the VIP card table becomes the search source of
            ' txtMaTheVip1.
            panTheVip.Visible = False
            dtTheVip = GetInfoTheVip()
            txtMaTheVip1.aaLoadData = dtTheVip
            dtDSTheVip = LayThongTin_TheVip()

            '' Check setup tính tiền giờ
            isTinhTienGio = KiemTraTinhTienGio()
            dtpNgayLap.aaValue = Now.Date
            dtpNgayHT.aaValue = Now.Date

            '' Load grid
            SetupGridAreaAndTable()
            SetupGridDish()

            '' Tạo datatable lưu thông tin hiện tại 
            dtInfo = New DataTable
            dtItem = New DataTable

            dtKhuVuc_Ban = GetCodeNameKhuBuc_Ban_TextSearch()
            txtChonBan.aaLoadData = dtKhuVuc_Ban

            '' Thông tin nhân viên lập hóa đơn
            Dim dtNVLap As DataTable = GetCodeName_Nhanvien_byUser(lg, strUser)
            ' The first two columns are renamed Code and Name so the combo can bind to them, which
            ' requires the query to return at least two columns.
            dtNVLap.Columns(0).ColumnName = "Code"
            dtNVLap.Columns(1).ColumnName = "Name"
            cboMaNVLap.aaDataSource = dtNVLap
            ' If the logged-in user has no employee row, strNVDangNhap and NVThuNgan keep whatever
            ' values they held before.
            If dtNVLap.Rows.Count > 0 Then
                strNVDangNhap = dtNVLap.Rows(0).Item(0)
                cboMaNVLap.aaValueCode = IIf(IsDBNull(dtNVLap.Rows(0).Item(0)), "", dtNVLap.Rows(0).Item(0))

                NVThuNgan = IIf(IsDBNull(dtNVLap.Rows(0).Item(1)), "", dtNVLap.Rows(0).Item(1))
            End If

            '' Thông tin nhân viên phục vụ
            Dim dtNhanVien As DataTable = objDanhMuc.GetCodeName_NhanVien
            ' The same staff table backs both the serving-staff and dish-picking combos.
            cboNVPVu.aaDataSource = dtNhanVien
            cboNVChonMon.aaDataSource = dtNhanVien

            '' Thông tin khách hàng
            Dim dtKH As DataTable = objDanhMuc.GetCodeName_KhachHang
            cboMaKH.aaDataSource = dtKH
            cboMaKH.aaValueCode = "KhachLe"

            '' Thông tin thuế suất
            Dim dtThueSuat As DataTable = objDanhMuc.GetCodeName_ThueSuat
            cboThueSuat.aaDataSource = dtThueSuat

            '' Hình thức thanh toán
            Dim dtHinhThuc_ThanhToan As New DataTable
            dtHinhThuc_ThanhToan = objDanhMuc.GetCodeName_HinhThucTT_TM
            cboLoaiThanhToan.aaDataSource = dtHinhThuc_ThanhToan
            ' "TM" is preselected only when the payment list has rows.
            If dtHinhThuc_ThanhToan.Rows.Count > 0 Then
                cboLoaiThanhToan.aaValueCode = "TM"
            End If

            '' ------------ Định dạng màu sắc nguồn gốc bán hàng
            Color0 = Color.Goldenrod
            Color1 = Color.Tomato
            Color2 = Color.RoyalBlue

            cs1 = gTable.Styles.Add("cs1")
            cs1.BackColor = Color0

            cs2 = gTable.Styles.Add("cs2")
            cs2.BackColor = Color1

            cs3 = gTable.Styles.Add("cs3")
            cs3.BackColor = Color2

            cs4 = gTable.Styles.Add("cs4")
            cs4.BackColor = System.Drawing.Color.AliceBlue
            '' ------------------------------------------------------------------

            sec.aaSet_Control(Me, "v")
            sec.aaSetPermission(Me)

            ''Tên quán
            Dim dtCom As New DataTable
            GetCompany_Info(dtCom)
            If dtCom.Rows.Count > 0 Then
                lblCompanyName.Text = dtCom.Rows(0)("TenQuan")
                lblCompanyAdd.Text = dtCom.Rows(0)("CompanyAddress")
            End If

            Dim dtKhuVuc As New DataTable

            ' The transfer-area combo gets areas queried with 0 when the move-table option is
            ' checked and with 1 when the merge option is checked; if neither is checked, the
            ' combo stays unbound.
            If radChuyenBan.Checked Then
                dtKhuVuc = GetCodeName_AreaID(0, lg)
                cboKhuVucChuyen.aaDataSource = dtKhuVuc
            ElseIf rabGopBan.Checked Then
                dtKhuVuc = GetCodeName_AreaID(1, lg)
                cboKhuVucChuyen.aaDataSource = dtKhuVuc
            End If

            Dim dtHangHoa_ThanhPham As DataTable = objDanhMuc.GetCodeName_HangHoa_ThanhPham
            txtDishID.aaLoadData = dtHangHoa_ThanhPham

            cboNhomHang.aaDataSource = objDanhMuc.GetCodeName_NhomHang

            cboCachTinhGiaVon.aaDataSource = objDanhMuc.GetCodeName_PPTinhGiaVon
            cboCachTinhGiaVon.aaValueCode = "TB"

            '' Lấy thông tin vị trí các chức năng trong hóa đơn
            Try
                ' The position rows are read by fixed index: rows 0 to 6 give X and Y for merge,
                ' create dish, expand, return dish, hourly charge, VIP card and return quantity. A
                ' short table or a missing column ends the remaining assignments silently, and the
                ' assignments made before the failure stay.
                GetPosition(dtPosition)
                GopBan_x = dtPosition.Rows(0).Item("X")
                GopBan_y = dtPosition.Rows(0).Item("Y")

                TaoMon_x = dtPosition.Rows(1).Item("X")
                TaoMon_y = dtPosition.Rows(1).Item("Y")

                MoRong_x = dtPosition.Rows(2).Item("X")
                MoRong_y = dtPosition.Rows(2).Item("Y")

                TraMon_x = dtPosition.Rows(3).Item("X")
                TraMon_y = dtPosition.Rows(3).Item("Y")

                TinhGio_x = dtPosition.Rows(4).Item("X")
                TinhGio_y = dtPosition.Rows(4).Item("Y")

                TheVip_x = dtPosition.Rows(5).Item("X")
                TheVip_y = dtPosition.Rows(5).Item("Y")

                SoLuongTra_x = dtPosition.Rows(6).Item("X")
                SoLuongTra_y = dtPosition.Rows(6).Item("Y")

            Catch ex As Exception

            End Try
            ' These three setups run last because they depend on isTinhTienGio and on controls
            ' configured above.
            SetupTinhTienGio()
            SetupFileCauHinh()
            SetupFilePhieuThanhToan()
            dtPriceCol = GetPriceCol() '' Lưu thông tin bảng giá
            pnlSoLuongTra.Visible = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub SetupFilePhieuThanhToan()
        Try
            Dim dt As New DataTable
            ' Labels are taken by row position, 0 to 6. The defaults below apply when the
            ' file is missing or has fewer than seven rows.
            If IO.File.Exists(Application.StartupPath & "\xmlThanhToan.xml") Then dt.ReadXml(Application.StartupPath & "\xmlThanhToan.xml")
            If dt.Rows.Count >= 7 Then
                strThanhTien = dt.Rows(0)("Ten")
                strPhiPhucVu = dt.Rows(1)("Ten")
                strGiamGia = dt.Rows(2)("Ten")
                strThue = dt.Rows(3)("Ten")
                strTongTienPhaiTra = dt.Rows(4)("Ten")
                strDatCoc = dt.Rows(5)("Ten")
                strConLai = dt.Rows(6)("Ten")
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
    ''' Only rows 1, 2, 3 and 5 of the config file are read. A file that exists but has fewer than
    ''' six rows throws, and the error goes to the caller instead of falling back to the defaults.
    ''' </summary>
    Private Sub SetupFileCauHinh()
        Try
            Dim dt As New DataTable
            If IO.File.Exists(Application.StartupPath & "\xmlFileCauHinh.xml") Then
                dt.ReadXml(Application.StartupPath & "\xmlFileCauHinh.xml")
                isRefreshTable = dt.Rows(1)("Value")
                isAutoRefresh = dt.Rows(2)("Value")
                isThoiGanRefresh = dt.Rows(3)("Value")
                isBCNhanh = dt.Rows(5)("Value")
            Else
                isRefreshTable = 0
                isAutoRefresh = 0
                isThoiGanRefresh = 30000
                isBCNhanh = 0
            End If

            '' Báo cáo nhanh
            If isBCNhanh = 0 Then
                btnF8.Visible = False
            ElseIf isBCNhanh = 1 Then
                btnF8.Visible = True
            End If
            Label43.Visible = btnF8.Visible
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' A value of 0 hides the check box, link and panel. A value of 1 shows the check box and link
    ''' but leaves pnlTienGio's visibility unchanged. Any other value changes nothing.
    ''' </summary>
    Private Sub SetupTinhTienGio()
        Try
            If isTinhTienGio = 0 Then
                chkTinhGio.Visible = False
                lnkTienGio.Visible = False
                pnlTienGio.Visible = False
                Return
            ElseIf isTinhTienGio = 1 Then
                chkTinhGio.Visible = True
                lnkTienGio.Visible = True
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message)
        End Try
    End Sub

    Private Sub FormatGrid_Item()
        Try
            gItem.Cols.Item("MaHang").AllowEditing = False
            ' Drawing is suspended while the layout is applied and resumed at the end, so the grid
            ' repaints once.
            gItem.Redraw = False
            ''CM Item
            sys_Utility.sys_Utility.SetFormatGrid(gItem, "S04F_HoaDonBan.gItem", lg)

            '' thêm vào để lưu size của cột do người dùng định dạng chỉ đổi
            Dim i As Integer
            ' Column 0 is skipped. After the saved layout is applied, any column narrower than 3
            ' pixels, for example a saved width of 0, is hidden.
            For i = 1 To gItem.Cols.Count - 1
                If gItem.Cols(i).Width >= 0 And gItem.Cols(i).Width < 3 Then gItem.Cols(i).Visible = False
            Next
            For i = 1 To gItem.Cols.Count - 1
                ' Names are compared case-insensitively, and only CK, GhiChu, GiaBan and SoLuong
                ' become editable. Every other column, MaHang included, is locked.
                If (gItem.Cols(i).Name.ToLower = "CK".ToLower) Or
                    (gItem.Cols(i).Name.ToLower = "GhiChu".ToLower) Or
                    (gItem.Cols(i).Name.ToLower = "GiaBan".ToLower) Or
                    (gItem.Cols(i).Name.ToLower = "SoLuong".ToLower) Then
                    gItem.Cols(i).AllowEditing = True
                Else : gItem.Cols(i).AllowEditing = False
                End If
            Next

            ' Row colouring needs TrangThai to be present in gItem, and it runs before the grid is
            ' redrawn.
            FillColorGridItem()

            gItem.SelectionMode = SelectionModeEnum.Cell

            gItem.Redraw = True

        Catch ex As Exception
            MsgBox("Không lấy được định dạng lưới!:" & ex.Message)
        End Try
    End Sub

    Private Sub FormatGrid_Return()
        Try
            gReturn.AllowEditing = True
            gReturn.Redraw = False

            ''CM Item
            sys_Utility.sys_Utility.SetFormatGrid(gReturn, "S04F_HoaDonBan.gReturn", lg)

            Dim I As Integer
            ' Unlike gItem, narrow columns here get width 0 instead of being hidden, and every
            ' non-fixed column is locked first so that only GhiChu is unlocked afterward.
            For I = gReturn.Cols.Fixed To gReturn.Cols.Count - 1
                If gReturn.Cols(I).Width >= 0 And gReturn.Cols(I).Width < 3 Then gReturn.Cols(I).Width = 0
                gReturn.Cols(I).AllowEditing = False
            Next
            ' For example, a quantity of 1234.5 displays as 1,234.5, and a quantity of 2 displays
            ' as 2.
            gReturn.Cols.Item("SoLuong").Format = "##,##0.##"
            gReturn.Cols.Item("GhiChu").AllowEditing = True

            gReturn.Redraw = True

        Catch ex As Exception
            MsgBox("Không lấy được định dạng lưới!" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For each ordered table, scans gTable rows for one whose MaKV matches, skipping node rows and
    ''' rows with null or empty MaKV. In that row it searches columns from 3 onward for the cell
    ''' equal to MaBan, colours it, and stops scanning that row.
    ''' </summary>
    Private Sub FillColorGridTable_IsOrder()
        Try
            '' Lấy ra tất cả bàn đang order
            Dim dtBan As DataTable = GetList_BanDaDat()
            Dim MaKV, MaBan As String
            Dim TrangThai As Integer
            Dim Row, Row1, Col1 As Integer
            For Row = 0 To dtBan.Rows.Count - 1
                MaBan = dtBan.Rows(Row).Item("MaBan")
                MaKV = dtBan.Rows(Row).Item("MaKV")
                ' The status goes through CDec and then CInt, so a stored decimal such as 2.0
                ' becomes 2 before SetColorTable compares it.
                TrangThai = CInt(CDec(dtBan.Rows(Row).Item("TrangThai")))


                '' Duyệt tất cả bàn, nếu bàn nào trong lưới có cùng tên với bàn ở đơn hàng mới nhất thì 
                For Row1 = 0 To gTable.Rows.Count - 1
                    If gTable.Rows(Row1).IsNode Then
                    ElseIf IsDBNull(gTable.Item(Row1, "MaKV")) Then
                    ElseIf gTable.Item(Row1, "MaKV").ToString = String.Empty Then
                    ElseIf MaKV = gTable.Item(Row1, "MaKV") Then
                        For Col1 = 3 To gTable.Cols.Count - 1
                            If IsDBNull(gTable.Item(Row1, Col1)) Then
                            ElseIf gTable.Item(Row1, Col1).ToString = String.Empty Then
                            ElseIf MaBan = gTable.Item(Row1, Col1) Then
                                SetColorTable(Row1, Col1, TrangThai)
                                Exit For
                            End If
                        Next
                    End If
                Next
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Statuses outside -1 to 2 leave the cell's current style untouched.
    ''' </summary>
    Private Sub SetColorTable(ByVal rowSelect As Integer, ByVal colSelect As Integer, ByVal status As Integer)
        Try
            gTable.Redraw = False

            If status = -1 Then
                gTable.SetCellStyle(rowSelect, colSelect, cs4)
            End If

            If status = 0 Then
                gTable.SetCellStyle(rowSelect, colSelect, cs1)
            End If

            If status = 1 Then
                gTable.SetCellStyle(rowSelect, colSelect, cs2)
            End If

            If status = 2 Then
                gTable.SetCellStyle(rowSelect, colSelect, cs3)
            End If

            gTable.Redraw = True

            ' The highlight colour is copied from the current cell's style, so a selected table
            ' cell still shows its status colour. This only happens when a cell beyond row 0 and
            ' column 0 is current and has a style.
            If gTable.Row > 0 And gTable.Col > 0 AndAlso gTable.GetCellStyle(gTable.Row, gTable.Col) IsNot Nothing Then
                gTable.Styles.Highlight.BackColor = gTable.GetCellStyle(gTable.Row, gTable.Col).BackColor
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub FillColorGridItem()
        Try
            Dim r As Integer
            ' Row 0 is skipped. Items with TrangThai 1 get red text, items with 2 get blue text,
            ' and other statuses keep their existing colour; every row is set to height 24.
            For r = 1 To gItem.Rows.Count - 1
                If gItem.Item(r, "TrangThai") = 1 Then
                    gItem.Rows(r).StyleNew.ForeColor = Color.Red
                ElseIf gItem.Item(r, "TrangThai") = 2 Then
                    gItem.Rows(r).StyleNew.ForeColor = Color.Blue
                End If
                gItem.Rows(r).Height = 24
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
