' Sets up the sales invoice form from stored settings and builds its two selection grids.
' LayThamSoHeThong loads system parameters and this form's saved defaults into two tables, then
' reads each setting through GetThamSoHeThong or GetGiaTriMacDinh, so those tables must be filled
' before either lookup runs. The table grid is built from dtMaBan and dtKhuVuc, which must already
' hold data, by packing each area's tables five to a row. The dish grid is bound to a
' stored-procedure result. SetupTinhTienGio and SetupFileCauHinh then show or hide controls from
' the loaded values and from an XML config file.
Imports sys_ConData.sys_ConData
Imports sys_Utility.sys_Utility
Imports sys_ExportExcel
Imports S00_DanhMuc.S00V_CauHinh
Imports System.IO
Imports POSReport.XuatBaoCao
Imports C1.Win.C1FlexGrid
Imports S07_KhuyenMai

Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

#Region "Các hàm lấy giá trị mặc định từ hệ thống"
    ''' <summary>
    ''' Both tables must be loaded before any lookup, because every Get call below filters one of
    ''' them; a setting not found comes back as "0".
    ''' </summary>
    Private Sub LayThamSoHeThong()
        Try
            'Gọi giá trị hệ thống của S00_DanhMuc
            obj.Add_NewCommand("Select * from S00T_HeThong where isnull(Field1,0) = 1", cmdType.text)
            dtThamSoHeThong = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            'Lấy giá trị mặc định inputform cá nhân
            obj.Add_NewCommand("Select * from sys_GiaTriMacDinh where FormName = @FormName", cmdType.text)
            obj.Add_MyParametersCommand("@FormName", SqlDbType.NVarChar, Me.Name)
            dtGiaTriMacDinh = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            SoLanInPhieu = GetThamSoHeThong("SoLanInPhieu")
            SoLanInCheBien = GetThamSoHeThong("SoLanInCheBien")
            SoLanInTraMon = GetThamSoHeThong("SoLanInTraMon")
            PhieuTTMacDinh = GetThamSoHeThong("PhieuTTMacDinh")

            FormatDate = GetThamSoHeThong("FormatDate")
            FormatNumExcel = GetThamSoHeThong("FormatNumExcel")
            formatNumReport = GetThamSoHeThong("FormatNumReport")

            TinhGioKhiChonBan = GetThamSoHeThong("TinhGioKhiChonBan")
            LuuPhieuKhiInHD = GetThamSoHeThong("LuuPhieuKhiInHD")
            ChonBanMacDinh = GetThamSoHeThong("ChonBanMacDinh")
            GhiNhanCongNo = GetThamSoHeThong("GhiNhanCongNo")

            GiaTriMacDinhKhachDua = GetThamSoHeThong("GiaTriMacDinhKhachDua")
            Message_InHoaDon = GetThamSoHeThong("Message_InHoaDon")

            isTinhTienGio = GetThamSoHeThong("TinhTienGio")
            DoanhThuTinhDenNgayHomSau = GetThamSoHeThong("DoanhThuTinhDenNgayHomSau")
            LamTronTongTien = GetThamSoHeThong("LamTronTongTien")
            GhiNhanTraMon = GetThamSoHeThong("GhiNhanTraMon")

            ' These values come from the per-form defaults and are matched on KeyCode, not MaTS.
            ThoiDiemLayGiaBan = GetGiaTriMacDinh("ThoiDiemLayGiaBan")
            GiaTrimacDinhPhutThem = GetGiaTriMacDinh("GiaTriMacDinhPhutThem")
            GiaTriMacDinhCK = GetGiaTriMacDinh("CK")
            GiaTriMacDinhLoaiTT = GetGiaTriMacDinh("LoaiThanhToan")
            GiaTriMacDinhPhiPhucVu = GetGiaTriMacDinh("PhiPhucVu")
            GiaTriMacDinhThueSuat = GetGiaTriMacDinh("ThueSuat")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns GiaTri from the first row whose MaTS matches, so duplicate codes resolve to the
    ''' first row the Select yields; a missing code returns the Integer 0, which becomes the string
    ''' "0".
    ''' </summary>
    Private Function GetThamSoHeThong(ByVal MaThamSo As String) As String
        Try
            Dim rowTS() As DataRow = dtThamSoHeThong.Select("MaTS = '" & MaThamSo & "'")
            If rowTS.Length > 0 Then
                Return rowTS(0)("GiaTri")
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as GetThamSoHeThong but over the form defaults, matched on KeyCode; a missing
    ''' key also yields "0".
    ''' </summary>
    Private Function GetGiaTriMacDinh(ByVal ControlName As String) As String
        Try
            Dim rowTS() As DataRow = dtGiaTriMacDinh.Select("KeyCode = '" & ControlName & "'")
            If rowTS.Length > 0 Then
                Return rowTS(0)("GiaTri")
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Khởi tạo lưới"

#Region "Khởi tạo lưới DS Bàn"
    ''' <summary>
    ''' Binds the packed area/table data and shows it as a tree. Level-0 node rows are labelled with
    ''' the area name, empty slots lose their border, and filled rows hide their area code so only
    ''' table codes show.
    ''' </summary>
    Private Sub KhoiTaoKhuVuc()
        Try
            With gTable
                .Redraw = False
                .DataSource = MergeData_KhuVuc_Ban(dtMaBan, dtKhuVuc)
                .SelectionMode = SelectionModeEnum.Cell
                .ExtendLastCol = True
                .Tree.Style = TreeStyleFlags.Simple
                .Tree.Column = 1
                .Styles.Normal.Border.Style = BorderStyleEnum.Groove
                .Styles.Normal.Trimming = StringTrimming.EllipsisPath
                With .Styles(CellStyleEnum.Subtotal0)
                    .BackColor = Color.White
                    .ForeColor = Color.Black
                    .Font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
                End With

                Try
                    Dim index As Integer
                    ' Column 0 gets a running number starting at 1 from grid row 2 onward.
                    For index = 2 To .Rows.Count - 1
                        .Item(index, 0) = index - 1
                    Next
                    For index = 1 To .Cols.Count - 1
                        ' Columns whose width is 0 to 2 are collapsed to 0 so that near-invisible
                        ' columns are fully hidden.
                        If .Cols(index).Width >= 0 And .Cols(index).Width < 3 Then
                            .Cols(index).Width = 0
                        End If
                    Next
                Catch ex As Exception
                    MsgBox("Không lấy được định dạng lưới!")
                End Try

                .Cols.Fixed = 1
                Dim r As Row
                For Each r In .Rows
                    Dim tmp As String = ""
                    ' For each top-level node, the area name of each following data row up to the
                    ' next top-level node is written into the node's MaKV cell; the last row
                    ' written wins, and all of those rows share one area.
                    If r.IsNode AndAlso r.Node.Level = 0 Then
                        For i As Integer = r.Index + 1 To .Rows.Count - 1
                            Dim setRow As Row = .Rows(i)
                            If setRow.IsNode AndAlso setRow.Node.Level = 0 Then Exit For
                            r("MaKV") = setRow("TenKV")
                        Next
                    End If
                Next
                ' Row -1 leaves no row selected after loading.
                .Row = -1
                .Cols("MaKV").Width = 10
                .Cols("TenKV").Visible = False
                .AllowMerging = AllowMergingEnum.FixedOnly
                For iCol As Integer = 2 To .Cols.Count - 1
                    .Cols(iCol).Width = 45
                    .Cols(iCol).TextAlign = TextAlignEnum.CenterCenter
                Next

                Dim cs0 As CellStyle = .Styles.Add("cs0")
                cs0.BackColor = Color.AliceBlue
                Dim csb As CellStyle = .Styles.Add("csb")
                csb.ForeColor = Color.Transparent
                csb.BackColor = Color.AliceBlue

                Dim csc As CellStyle = .Styles.Add("csc")
                csc.Border.Style = BorderStyleEnum.None
                csc.BackColor = Color.AliceBlue
                Dim r1, c As Integer
                ' Only non-node rows are styled. An empty slot gets the borderless style, and a
                ' filled one gets the blue style while column 1 gets transparent text, hiding the
                ' repeated area code.
                For r1 = .Rows.Fixed To .Rows.Count - 1
                    For c = .Cols.Fixed To .Cols.Count - 1
                        If Not .Rows(r1).IsNode Then
                            If .Item(r1, c).ToString = String.Empty Then
                                .SetCellStyle(r1, c, csc)
                            Else
                                .SetCellStyle(r1, c, cs0)
                                .SetCellStyle(r1, 1, csb)
                            End If

                        End If

                    Next
                    .Rows(r1).Height = 26
                Next

                .Styles.EmptyArea.BackColor = Color.Transparent
                .Redraw = True
            End With


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function GetListBan() As DataTable
        Try
            obj.Add_NewCommand("S00S_GetList_KhuVuc_Ban", cmdType.proc)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)

            Return obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Packs each area's tables into rows of five slots, Col1 to Col5 (column indexes 2 to 6). For
    ''' example, an area with 7 tables gives a row holding tables 1 to 5 and a second row holding 6
    ''' and 7 with Col3 to Col5 set to "". An area with no tables still gets one row with only MaKV
    ''' and TenKV filled.
    ''' </summary>
    Public Function MergeData_KhuVuc_Ban(ByVal dtTable As DataTable, ByVal dtArea As DataTable) As DataTable
        Try
            Dim dt As DataTable = New DataTable()
            dt.Columns.Add("MaKV")
            dt.Columns.Add("TenKV")
            dt.Columns.Add("Col1")
            dt.Columns.Add("Col2")
            dt.Columns.Add("Col3")
            dt.Columns.Add("Col4")
            dt.Columns.Add("Col5")
            Dim dtRowOfTable() As DataRow
            Dim rwData, rowNew As DataRow
            Dim index As Integer = 0
            Dim tmp As Integer = 2
            For Each rwData In dtArea.Rows
                ' Tables belong to an area when their MaKV equals the area's Code.
                dtRowOfTable = dtTable.Select("MaKV='" & rwData("Code") & "'")
                tmp = 2
                rowNew = dt.NewRow
                dt.Rows.Add(rowNew)
                rowNew("MaKV") = rwData("Code")
                rowNew("TenKV") = rwData("Name")
                For i As Integer = 0 To dtRowOfTable.Length - 1
                    ' When tmp reaches 7, all five slots are full, so a new row for the same area
                    ' is started. Its slots are preset to "", whereas unused slots on an area's
                    ' first row stay unset.
                    If tmp = 7 And i < dtRowOfTable.Length Then
                        tmp = 2
                        index = index + 1
                        rowNew = dt.NewRow
                        dt.Rows.Add(rowNew)
                        rowNew("MaKV") = rwData("Code")
                        rowNew("TenKV") = rwData("Name")
                        For j As Integer = 2 To 6
                            rowNew(j) = ""
                        Next
                    End If
                    rowNew(tmp) = dtRowOfTable(i)("MaBan")
                    tmp += 1
                Next
            Next

            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Khởi tạo lưới Hàng Hóa"

    ''' <summary>
    ''' Loads dishes with their groups and shows them as a tree whose leaves are the dishes. The
    ''' saved column layout is applied, top-level nodes are labelled with the group name, and helper
    ''' columns are hidden.
    ''' </summary>
    Private Sub KhoiTaoDanhSachHangHoa()
        Try
            dtNhomHangHangHoa = GetListHangHoaNhomHang()
            With gDish
                .Redraw = False
                .DataSource = dtNhomHangHangHoa
                .SelectionMode = SelectionModeEnum.Cell
                .ExtendLastCol = True
                .Tree.Style = TreeStyleFlags.SimpleLeaf
                .Tree.Column = 1
                .Styles.Normal.Border.Style = BorderStyleEnum.Raised
                .Styles.Normal.Trimming = StringTrimming.EllipsisCharacter
                ' csg is reassigned right away, so only the Subtotal0 style gets the white, bold
                ' look.
                Dim csg As CellStyle = .Styles(CellStyleEnum.GrandTotal)
                csg = .Styles(CellStyleEnum.Subtotal0)
                csg.BackColor = Color.White
                csg.ForeColor = Color.Black
                csg.Font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
                Try
                    ' A failure to apply the saved layout only shows a message, and setup
                    ' continues with the default layout.
                    SetFormatGrid(gDish, "S04F_HoaDonBan.gDish", lg)
                    Dim index As Integer
                    For index = 2 To .Rows.Count - 1
                        .Item(index, 0) = index - 1
                    Next
                    For index = 1 To .Cols.Count - 1
                        If .Cols(index).Width >= 0 And .Cols(index).Width < 3 Then
                            .Cols(index).Width = 0
                        End If
                    Next
                Catch ex As Exception
                    MsgBox("Không lấy được định dạng lưới gDish:" & ex.Message, MsgBoxStyle.OkOnly, "RalneTix")
                End Try

                .Cols.Fixed = 1
                Dim r As Row
                For Each r In .Rows
                    Dim tmp As String = ""
                    If r.IsNode AndAlso r.Node.Level = 0 Then
                        Dim tmp_KV_ID As String = ""
                        Dim tmp_BILLDATE As String = ""
                        For i As Integer = r.Index + 1 To .Rows.Count - 1
                            Dim setRow As Row = .Rows(i)
                            If setRow.IsNode AndAlso setRow.Node.Level = 0 Then Exit For
                            ' Each top-level node's MaNhom cell takes the group name from the rows
                            ' beneath it, up to the next top-level node.
                            r("MaNhom") = setRow("TenNhom")
                        Next
                    End If
                Next

                .Row = -1
                .AllowSorting = AllowSortingEnum.None
                .SelectionMode = SelectionModeEnum.RowRange
                .Cols("MaNhom").Width = 10
                .Cols("MaNhom").Caption = "" 'Mã Nhóm
                .Cols("TenNhom").Visible = False
                .Cols("STTu").Visible = False
                .Cols("MayIn").Visible = False
                ' Grid-level merging is FixedOnly, so the per-column and per-row merge flags below
                ' take effect only in fixed cells.
                .AllowMerging = AllowMergingEnum.FixedOnly

                For iCol As Integer = 1 To .Cols.Count - 1
                    .Cols(iCol).AllowMerging = True
                Next
                For iRow As Integer = 0 To .Rows.Count - 1
                    .Rows(iRow).AllowMerging = True
                Next

                Dim cs0 As CellStyle = .Styles.Add("cs0")
                cs0.BackColor = Color.AliceBlue
                Dim csb As CellStyle = .Styles.Add("csb")
                csb.ForeColor = Color.Transparent
                csb.BackColor = Color.AliceBlue
                Dim r1, c As Integer
                ' Every cell in a non-node row gets the blue style, and column 1 gets transparent
                ' text so the group code is hidden on dish rows.
                For r1 = .Rows.Fixed To .Rows.Count - 1
                    For c = .Cols.Fixed To .Cols.Count - 1
                        If Not .Rows(r1).IsNode Then
                            .SetCellStyle(r1, c, cs0)
                            .SetCellStyle(r1, 1, csb)
                        End If
                    Next
                    .Rows(r1).Height = 24
                Next
                .Styles.EmptyArea.BackColor = Color.Transparent
                .Redraw = True
            End With


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function GetListHangHoaNhomHang() As DataTable
        Try
            obj.Add_NewCommand("S00S_GetList_HangHoaNhomHang", cmdType.proc)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)

            Return obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#End Region

#Region "Setup control theo tham số hệ thống"
    ''' <summary>
    ''' A value of 0 hides all time-billing controls. A value of 1 shows the checkbox and link, and
    ''' shows the clear link only if it is enabled. pnlTienGio is not touched in that branch, and
    ''' any other value changes nothing.
    ''' </summary>
    Private Sub SetupTinhTienGio()
        Try
            If isTinhTienGio = 0 Then 'Không tính giờ
                chkTinhGio.Visible = False
                lnkTienGio.Visible = False
                pnlTienGio.Visible = False
                LnkChoXoaTienGio.Visible = False

            ElseIf isTinhTienGio = 1 Then
                chkTinhGio.Visible = True
                lnkTienGio.Visible = True
                If LnkChoXoaTienGio.Enabled Then LnkChoXoaTienGio.Visible = True Else LnkChoXoaTienGio.Visible = False
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message)
        End Try
    End Sub
#End Region

#Region "Các hàm xử lý thêm code phần khuyến mãi"
    ''' <summary>
    ''' Reads the settings from an XML file next to the executable by row position: rows 1, 2, 3 and
    ''' 5 give the refresh flag, auto-refresh flag, refresh interval and quick-report flag. A file
    ''' with fewer than six rows raises an error that is rethrown. Without the file, refresh is off,
    ''' the interval is 30000 and the quick-report button is hidden.
    ''' </summary>
    Private Sub SetupFileCauHinh()
        Try
            Dim dtTemp As New DataTable
            If File.Exists(Application.StartupPath & "\xmlFileCauHinh.xml") Then
                dtTemp.ReadXml(Application.StartupPath & "\xmlFileCauHinh.xml")
                isRefreshTable = dtTemp.Rows(1)("Value")
                isAutoRefresh = dtTemp.Rows(2)("Value")
                isThoiGanRefresh = dtTemp.Rows(3)("Value")
                isBCNhanh = dtTemp.Rows(5)("Value")
            Else
                isRefreshTable = 0
                isAutoRefresh = 0
                isThoiGanRefresh = 30000
                isBCNhanh = 0
            End If

            ' Values other than 0 or 1 leave btnF8 as it was, and Label43 always follows btnF8's
            ' visibility.
            If isBCNhanh = 0 Then 'ko hien thi
                btnF8.Visible = False
            ElseIf isBCNhanh = 1 Then 'Hien Thi
                btnF8.Visible = True
            End If
            Label43.Visible = btnF8.Visible
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

End Class
