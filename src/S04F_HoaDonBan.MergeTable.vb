' Moves the bill items of the source table (txtMaBan/txtMaKV) onto a target table chosen in
' cboBanChuyen/cboKhuVucChuyen and merges them into the target's temporary bill. Items can be
' repriced for the target area before the merge. The source's temporary bill is then deleted, the
' move is logged, and the grid highlight moves to the target cell. MergeTable is the shared step
' that folds copied item or return rows into the loaded bill. The other routines pick a free table
' for a new bill, reload a chosen bill with its edit permissions and VIP card details, and turn
' required item quantities into free gift rows in dtKhuyenMaiTangHang. All of them work on the
' form-level tables dtInfo, dtItem, dtReturnInfo and dtReturnItem, and on the selected cell
' iTableRow/iTableCol.
Imports sys_InheritsForm.CStatus_Form
Imports C1.Win.C1FlexGrid
Imports sys_ConData.clsTamTinh
Imports S04_BanHang.MdBanHang

Imports Microsoft.VisualBasic.Strings
Imports System.Resources
Imports sys_ConData.CDataAcess
Imports sys_ConData.CEnum

Imports sys_ConData.MdData
Imports sys_ExportExcel.clsExportExcel

Imports S00_DanhMuc.MdReport
Imports POSReport.MdReport

Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

#Region "Chuyen ban - gop ban"
    Private Sub GopBan()
        Try
            ' An empty target list exits silently. Otherwise the chosen code must exist as a Code
            ' row in the combo's data source, so a typed or stale value is rejected before
            ' anything is loaded.
            If cboBanChuyen.aaDataSource.Rows.Count = 0 Then Exit Sub
            If cboBanChuyen.aaDataSource.Select("Code=" + "'" + cboBanChuyen.aaValueCode + "'").Length = 0 Then
                MessageBox.Show("Bàn chọn để chuyển - gộp không hợp lệ!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If cboKhuVucChuyen.aaValueCode.ToString.Trim.Length = 0 OrElse cboBanChuyen.aaValueCode.ToString.Trim.Length = 0 Then
                MessageBox.Show("Khu vực - bàn không được để trống!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim dtItemTemp As DataTable
            Dim dtReturnInfoTemp As DataTable
            Dim dtReturnItemTemp As DataTable
            '-------------------------------------------
            Dim MaBan As String
            Dim KhuVuc As String
            Dim MaBanChuyen As String
            Dim KhuVucChuyen As String
            '--------------------------------------------
            ' The source table, read before SetDataControl loads the target's bill into txtMaBan and
            ' txtMaKV.
            MaBan = txtMaBan.aaText
            KhuVuc = txtMaKV.aaText
            'get gia ban chung cho cac hang threo thoi diem on off
            If lblKhuVucChon.Text <> cboKhuVucChuyen.aaValueCode Then
                dtReturnInfoTemp = New DataTable
                ' The copies are taken before GetData_SaleInvoice_Temp refills the shared tables
                ' with the target's bill. Without them the source rows would be lost.
                dtItemTemp = dtItem.Copy()
                dtReturnInfoTemp = dtReturnInfo.Copy()
                dtReturnItemTemp = dtReturnItem.Copy()
                GetData_SaleInvoice_Temp(cboBanChuyen.aaValueCode, cboKhuVucChuyen.aaValueCode, lg, dtInfo, dtItem, dtReturnInfo, dtReturnItem)
                Dim isChangePrice As Boolean = False
                Dim newPrice As Double = 0
                For Each dr As DataRow In dtItemTemp.Rows
                    ' When ThoiDiemLayGiaBan is 0 and the target bill has a valid date in Field3,
                    ' the price is read at that hour and minute; in every other case the current
                    ' time is used. For example, Field3 at 18:30 gives GetPrice(item, area, 18,
                    ' 30), even if it is now 20:00.
                    If ThoiDiemLayGiaBan = 0 Then
                        If dtInfo.Rows.Count > 0 Then
                            If IsDate(dtInfo.Rows(0)("Field3")) Then
                                newPrice = GetPrice(dr("MaHang"), cboKhuVucChuyen.aaValueCode, CDate(dtInfo.Rows(0)("Field3")).Hour, CDate(dtInfo.Rows(0)("Field3")).Minute)
                            Else
                                newPrice = GetPrice(dr("MaHang"), cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute)
                            End If
                        Else
                            newPrice = GetPrice(dr("MaHang"), cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute)
                        End If
                    Else
                        newPrice = GetPrice(dr("MaHang"), cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute)
                    End If
                    ' This first pass only decides whether to ask. It stops at the first copied
                    ' item whose target-area price differs from its current GiaBan.
                    If newPrice <> dr("GiaBan") Then
                        isChangePrice = True
                        Exit For
                    End If
                Next
                '---------------------------------
                If isChangePrice = True AndAlso MessageBox.Show("Bạn có muốn tính giá theo khu vực mới?", "Thong Bao", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Dim ThanhTien As Double
                    For Each dr As DataRow In dtItemTemp.Rows
                        If ThoiDiemLayGiaBan = 0 Then
                            If dtInfo.Rows.Count > 0 Then
                                If IsDate(dtInfo.Rows(0)("Field3")) Then
                                    newPrice = GetPrice(dr("MaHang"), cboKhuVucChuyen.aaValueCode, CDate(dtInfo.Rows(0)("Field3")).Hour, CDate(dtInfo.Rows(0)("Field3")).Minute)
                                Else
                                    newPrice = GetPrice(dr("MaHang"), cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute)
                                End If
                            Else
                                newPrice = GetPrice(dr("MaHang"), cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute)
                            End If
                        Else
                            newPrice = GetPrice(dr("MaHang"), cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute)
                        End If
                        dr("GiaBan") = newPrice
                        ' Example: GiaBan 20000, SoLuong 3 and CK 10 give TienHang 60000, TienCK
                        ' 6000 and ThanhTien 54000.
                        ThanhTien = dr("GiaBan") * dr("SoLuong")
                        dr("TienHang") = ThanhTien
                        dr("TienCK") = ThanhTien * dr("CK") / 100
                        dr("ThanhTien") = ThanhTien - dr("TienCK")
                    Next
                End If
                '----------------------------
                SetDataControl()
                MergeTable(dtItem, dtItemTemp)
                MergeTable(dtReturnItem, dtReturnItemTemp)
                ' The source return header is copied only when merged return items exist, the
                ' target has no header and the source had one. It is re-pointed to the target's
                ' ID1, area and table.
                If dtReturnItem.Rows.Count > 0 AndAlso dtReturnInfo.Rows.Count = 0 AndAlso dtReturnInfoTemp.Rows.Count > 0 Then
                    Dim drReturnInfo As DataRow = dtReturnInfo.NewRow
                    drReturnInfo.ItemArray = dtReturnInfoTemp.Rows(0).ItemArray
                    drReturnInfo("ID1") = txtID1.aaText
                    drReturnInfo("MaKV") = txtMaKV.aaText
                    drReturnInfo("MaBan") = txtMaBan.aaText
                    dtReturnInfo.Rows.Add(drReturnInfo)
                End If

                ' The target codes are kept here for the log call below.
                MaBanChuyen = cboBanChuyen.aaValueCode
                KhuVucChuyen = cboKhuVucChuyen.aaValueCode

                txtMaBan.aaText = cboBanChuyen.aaValueCode
                txtMaKV.aaText = cboKhuVucChuyen.aaValueCode
                txtAreaName.aaText = cboKhuVucChuyen.aaValueName
            Else
                Dim dtReturnInfoBanChuyen As DataTable
                Dim dtReturnItemBanChuyen As DataTable
                ' Despite its name, dtReturnInfoBanChuyen holds a copy of the source item rows,
                ' and it is merged into dtItem.
                dtReturnInfoBanChuyen = dtItem.Copy
                dtReturnItemBanChuyen = dtReturnItem.Copy
                GetData_SaleInvoice_Temp(cboBanChuyen.aaValueCode, cboKhuVucChuyen.aaValueCode, lg, dtInfo, dtItem, dtReturnInfo, dtReturnItem)
                SetDataControl()
                MergeTable(dtItem, dtReturnInfoBanChuyen)
                MergeTable(dtReturnItem, dtReturnItemBanChuyen)

                MaBanChuyen = cboBanChuyen.aaValueCode
                ' The area comes from txtMaKV, which SetDataControl has loaded from the target. In
                ' this branch it matches the source area anyway.
                KhuVucChuyen = txtMaKV.aaText

                txtMaBan.aaText = cboBanChuyen.aaValueCode
            End If

            'gItem
            gItem.Redraw = False
            gReturn.Redraw = False
            gItem.DataSource = dtItem
            gReturn.DataSource = dtReturnItem
            FormatGrid_Item()
            FormatGrid_Return()
            gItem.Redraw = True
            gReturn.Redraw = True
            'Xoa ban tam
            Delete_SaleInvoiceTemp(lblKhuVucChon.Text, lblBanChon.Text)
            'Ghi log
            GhiLogChuyenGopBan(txtID1.aaText, txtID2.aaText, MaBan, KhuVuc, MaBanChuyen, KhuVucChuyen, "GopBan")
            '-------------------------------------------------------
            SetColorTable(iTableRow, iTableCol, -1)
            ' Group node rows are skipped, and only rows whose MaKV equals the target area are
            ' searched. Columns from index 3 hold table codes, and the first match becomes the
            ' selected cell. If nothing matches, the cell indices stay unchanged but isChuyenGop
            ' is still set.
            For i As Integer = gTable.Rows.Fixed To gTable.Rows.Count - 1
                If gTable.Rows(i).IsNode = False Then
                    If IsDBNull(gTable(i, "MaKV")) = False AndAlso gTable(i, "MaKV").ToString <> String.Empty AndAlso gTable(i, "MaKV") = txtMaKV.aaText Then
                        For j As Integer = 3 To gTable.Cols.Count - 1
                            If IsDBNull(gTable(i, j)) = False AndAlso gTable(i, j).ToString <> String.Empty AndAlso gTable(i, j) = txtMaBan.aaText Then
                                iTableRow = i
                                iTableCol = j
                                isChuyenGop = True
                                Exit Sub
                            End If
                        Next
                    End If
                End If
            Next
            '-------------------------------------------------------
            isChuyenGop = True
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub

    'SOLUONG
    Private Sub MergeTable(ByRef dtMerge As DataTable, ByVal dtTemp As DataTable)
        Try
            Dim drFind() As DataRow
            Dim rHot As Integer = -1
            For Each dr As DataRow In dtTemp.Rows
                ' Numbers are formatted with the invariant culture so the filter always uses '.'
                ' as the decimal mark. TienCK is part of the key, so two lines of 20000 at CK 0
                ' merge, but 1 and 2 units at CK 10 (TienCK 2000 vs 4000) stay separate.
                drFind = dtMerge.Select("MaHang = " + "'" + dr("MaHang") + "' and TrangThai = " + dr("TrangThai").ToString + " and GiaBan =" + Convert.ToString(dr("GiaBan"), Globalization.CultureInfo.InvariantCulture) + " and TienCK = " + Convert.ToString(dr("TienCK"), Globalization.CultureInfo.InvariantCulture) + "")
                If drFind.Length > 0 Then
                    rHot = dtMerge.Rows.IndexOf(drFind(0))
                    ' Amounts are rebuilt from the new quantity. For example, 2 + 1 units at 20000
                    ' with CK 10 give TienHang 60000, TienCK 6000 and ThanhTien 54000.
                    dtMerge.Rows(rHot)("SoLuong") += dr("SoLuong")
                    dtMerge.Rows(rHot)("TienHang") = dtMerge.Rows(rHot)("SoLuong") * dtMerge.Rows(rHot)("GiaBan")
                    dtMerge.Rows(rHot)("TienCK") = dtMerge.Rows(rHot)("TienHang") * dtMerge.Rows(rHot)("CK") / 100
                    dtMerge.Rows(rHot)("ThanhTien") = dtMerge.Rows(rHot)("TienHang") - dtMerge.Rows(rHot)("TienCK")
                Else
                    ' drItem is not declared in this method, so it refers to a variable shared
                    ' with other code. ID is reset to 0 and ID1 is taken from the bill now shown.
                    drItem = dtMerge.NewRow
                    drItem.ItemArray = dr.ItemArray
                    drItem("ID") = 0
                    drItem("ID1") = txtID1.aaText
                    dtMerge.Rows.Add(drItem)
                End If
            Next
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Starts a new bill on the first table from GetListKhuVuc_Ban whose MaBan is absent from
    ''' GetList_BanDaDat. It can also start hourly charging at once.
    ''' </summary>
    Private Sub ChonBanMacDinhTheoHeThong()
        Try
            Dim dtBanDaDat As DataTable = GetList_BanDaDat()
            Dim dtKVBan As DataTable
            Dim MaBan As String = ""
            Dim MaKV As String = ""
            Dim TenKV As String = ""
            dtKVBan = GetListKhuVuc_Ban()
            For Each dr As DataRow In dtKVBan.Rows
                ' If every table is on the booked list, the loop finds nothing and the form gets
                ' empty table, area and name.
                If dtBanDaDat.Select("MaBan = " & "'" & dr("MaBan") & "'").Length = 0 Then
                    MaBan = dr("MaBan")
                    MaKV = dr("MaKV")
                    TenKV = dr("TenKV")
                    Exit For
                End If
            Next
            NewMode()
            txtMaBan.aaText = MaBan
            txtMaKV.aaText = MaKV
            txtAreaName.aaText = TenKV
            Label6.Text = txtMaBan.aaText & " - " & txtAreaName.aaText
            ' And and AndAlso share precedence and evaluate left to right. The question is
            ' therefore shown only when both TinhGioKhiChonBan and isTinhTienGio are 1.
            If TinhGioKhiChonBan = 1 And isTinhTienGio = 1 AndAlso MessageBox.Show("Bạn có muốn tính giờ cho bàn vừa chọn?", "Thong Bao", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                chkTinhGio.Checked = True
                chkTinhGio.Enabled = False
                dtpNgayVao.aaValue = Now
                txtGioVao.aaText = Now.Hour
                ' Minutes are not zero-padded, so 9:05 appears as "9:5" in the label.
                txtPhutVao.aaText = Now.Minute
                lblNgayGioVao.Text = "Ngày giờ vào: " & Format(dtpNgayVao.aaValue, "dd/MM/yyyy") & "   " & txtGioVao.aaText & ":" & txtPhutVao.aaText
                TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                ' The computed bill is saved to the temporary store at once, so the start time is
                ' kept even if nothing else is entered.
                LuuHoaDon_Tmp(False)
                LuuHoaDon_Tmp_AfterSave(False)
            End If
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the bill identified by MaPhieu into the form and grids. If GetData returns no header
    ''' row, the form is left as it was.
    ''' </summary>
    Private Sub LayLaiDuLieuBanDangChon(ByVal MaPhieu As String)
        Try
            GetData(MaPhieu, dtInfo, dtItem, dtReturnInfo, dtReturnItem, False)

            If dtInfo.Rows.Count > 0 Then
                mode = Status_Form.Edit
                SetDataControl()
                txtTienTraLai.aaText = 0
                ' The grid cell is recolored by the reloaded bill's TrangThai.
                SetColorTable(iTableRow, iTableCol, drInfo("TrangThai"))

                ' In state 2, fee and discount fields are editable only when LnkSuaCKSauKhiInHD is
                ' enabled; any other state unlocks them.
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

                Dim drFind() As DataRow
                ' When the card code is found in dtDSTheVip, its details fill the customer fields.
                ' When the code is present but not found, the previous values stay. When the code
                ' is empty, the fields are reset to blanks, zeros and 1900-01-01.
                If txtMaTheVip.aaText.Trim.Length > 0 Then
                    drFind = dtDSTheVip.Select("MaThe='" & txtMaTheVip.aaText & "'")
                    If drFind.Length > 0 Then
                        txtTenKH1.aaText = drFind(0)("TenKH").ToString
                        txtDiaChi1.aaText = drFind(0)("DiaChi").ToString
                        txtDienThoai1.aaText = drFind(0)("DienThoai").ToString
                        dtpNgayPhatHanh.aaValue = CDate(drFind(0)("NgayPhatHanh"))
                        dtpNgayHetHan.aaValue = CDate(drFind(0)("NgayHetHan"))
                        chkSuDung01.aaChecked = CBool(drFind(0)("SuDung"))
                        txtMucChietKhau.aaText = drFind(0)("MucChietKhau").ToString
                        txtDiemTichLuy.aaText = drFind(0)("DiemTichLuy").ToString
                    End If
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

                ' With hourly charging on, the whole form is disabled for state 2 and enabled
                ' otherwise.
                If isTinhTienGio = 1 Then
                    lblNgayGioVao.Text = "Ngày giờ vào: " & Format(dtpNgayVao.aaValue, "dd/MM/yyyy") & " " & txtGioVao.aaText & ":" & txtPhutVao.aaText
                    chkTinhGio.Enabled = False
                    If txtTrangThai.aaText = 2 Then
                        SetEnableControl(False, Me)
                    Else
                        SetEnableControl(True, Me)
                    End If
                End If
                ' The charge checkbox is disabled whether or not hourly charging is on.
                chkTinhGio.Enabled = False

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
        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub

    ''' <summary>
    ''' Repeatedly takes one set of the required items in dtNhomKM out of dtItemTemp and adds one
    ''' set of dtHangKM gifts to dtKhuyenMaiTangHang under NhomKM. Quantities reduced in dtItemTemp
    ''' are visible to the caller through ByRef. For example, requiring 2 of A against 5 of A gives
    ''' two gift sets and leaves 1.
    ''' </summary>
    Private Sub TinhToanKhuyenMaiTangHang(ByRef dtItemTemp As DataTable, ByVal dtNhomKM As DataTable, ByVal dtHangKM As DataTable, ByVal NhomKM As Integer)
        Dim drKhuyenMai As DataRow
        Dim DaTinhToanXong As Boolean = True
        Dim StrRowSelect As String = ""
        Dim StrSoLuong As String = ""
        Dim ArrRowSelect() As String
        Dim ArrSoLuong() As String
        Dim iRowSelect As Integer
        Dim drItem As DataRow
        Dim dr As DataRow
        Try
            ' The loop condition never turns false by itself. The loop ends only through the Exit
            ' Sub taken when some requirement can no longer be met.
            While DaTinhToanXong
                StrRowSelect = ""
                StrSoLuong = ""
                For Each dr In dtNhomKM.Rows
                    If dtItemTemp.Select("MaHang = " & "'" & dr("MaHang") & "' and SoLuong >= " & dr("SoLuong")).Length = 0 Then
                        DaTinhToanXong = False
                        Exit Sub
                    Else
                        ' Each requirement uses the first row of that item with enough quantity.
                        ' The row indexes and the required amounts are collected in step as
                        ' comma-joined strings.
                        iRowSelect = dtItemTemp.Rows.IndexOf(dtItemTemp.Select("MaHang = " & "'" & dr("MaHang") & "' and SoLuong >= " & dr("SoLuong"))(0))
                        StrRowSelect &= iRowSelect.ToString & ","
                        StrSoLuong &= dr("SoLuong").ToString & ","
                    End If
                Next
                'Xu ly ROWSELECT
                StrRowSelect = StrRowSelect.Substring(0, StrRowSelect.Length - 1)
                StrSoLuong = StrSoLuong.Substring(0, StrSoLuong.Length - 1)
                ArrRowSelect = StrRowSelect.Split(",")
                ArrSoLuong = StrSoLuong.Split(",")
                ' The required quantities are subtracted only after every requirement has been
                ' found, so a partly met group consumes nothing.
                For i As Integer = 0 To ArrRowSelect.Length - 1
                    dtItemTemp.Rows(ArrRowSelect(i))("SoLuong") = CDbl(dtItemTemp.Rows(ArrRowSelect(i))("SoLuong")) - CDbl(ArrSoLuong(i))
                Next
                For Each drItem In dtHangKM.Rows
                    ' A gift item already in dtKhuyenMaiTangHang has its quantity increased; a new
                    ' one gets a fresh row with NhomKM, name and unit.
                    If dtKhuyenMaiTangHang.Select("MaHang = " & "'" & drItem("MaHang") & "'").Length = 0 Then
                        drKhuyenMai = dtKhuyenMaiTangHang.NewRow
                        drKhuyenMai("NhomKM") = NhomKM
                        drKhuyenMai("MaHang") = drItem("MaHang")
                        drKhuyenMai("TenHang") = drItem("TenHang")
                        drKhuyenMai("DVT") = drItem("DVT")
                        drKhuyenMai("SoLuong") = CDbl(drItem("SoLuong"))
                        dtKhuyenMaiTangHang.Rows.Add(drKhuyenMai)
                    Else
                        iRowSelect = dtKhuyenMaiTangHang.Rows.IndexOf(dtKhuyenMaiTangHang.Select("MaHang = " & "'" & drItem("MaHang") & "'")(0))
                        dtKhuyenMaiTangHang.Rows(iRowSelect)("SoLuong") += CDbl(drItem("SoLuong"))
                    End If
                Next
            End While
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
