' Part of the retail invoice form: it fills the invoice and product code boxes from a shared
' counter object and advances those counters, and it returns single units from the order grid. A
' right-button double-click on a gItem line moves one unit of that line into the return tables
' dtReturnItem and dtReturnInfo and reduces the line in dtItem. It then recomputes totals and
' saves the temporary invoice, and it resets the whole form when no lines remain and hourly
' billing is off. Clicking chkTinhGio starts hourly billing by stamping the entry date and time,
' and two links show or hide the pnlTienGio panel.
Imports System.Data
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports sg_Controls.sg_TextBox
Imports sg_Controls.sg_ComboBox
Imports sys_Utility.sys_Utility
Imports sys_ConData.sys_ConData
Imports sg_Sercurity.sg_Sercurity
Imports System.Windows.Forms
Imports sys_COUNTER.sys_COUNTER
Imports sys_InheritsForm.Template_4

Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

#Region "Manage Counter  "
    'Lay Counter
    Private Sub aaGetCounter()
        ' Builds the number for the "HDBanLe" key from a business date rather than the clock. That
        ' date is normally dtpNgayHT, but it moves back one day during the early hours before
        ' DoanhThuTinhDenNgayHomSau.
        Dim Ngay As New Date
        Ngay = dtpNgayHT.aaValue

        Dim TmpStrDate As String
        TmpStrDate = Format(Date.Now, "yyyyMMdd")

        Dim TmpIntHour As Integer
        TmpIntHour = -1
        TmpIntHour = Date.Now.Hour

        ' Comparing yyyyMMdd strings compares calendar days only and ignores the time part. If
        ' dtpNgayHT is set to any day other than today, no shift is applied.
        If (TmpStrDate = Format(dtpNgayHT.aaValue, "yyyyMMdd")) Then
            ' Example: with a cutoff of 4 and dtpNgayHT on today's date, a call at 02:30 passes
            ' yesterday's date, while a call at 04:00 or later passes today's.
            If TmpIntHour < DoanhThuTinhDenNgayHomSau Then
                Ngay = Ngay.AddDays(-1)
            End If
        End If
        ' The result goes into txtID2, which is later copied to the ID2 field of the return
        ' header.
        txtID2.aaText = counter.aaGetCounter("HDBanLe", Ngay)
    End Sub
    'Tang Counter
    Private Sub aaTangCounter()
        ' Advances the counter for the same "HDBanLe" key that aaGetCounter reads. The date
        ' argument used when reading is not passed here.
        counter.aaGhiTangCounter("HDBanLe")
    End Sub


    'Lay Ma DVCS
    Private Sub aaGetMaDVCS()
        ' Fills txtID1 for the "HDBanLe" key. txtID1 identifies the invoice throughout this file:
        ' it is stamped on return rows, is required before hourly billing can start, and is passed
        ' to DeleteHoaDonBan.
        txtID1.aaText = counter.aaGetMaDVCS("HDBanLe")
    End Sub

    ' Tang MaDVCS
    Private Sub aaTangMaDVCS()
        ' Any exception from the counter object is passed on to the caller rather than handled
        ' here.
        Try
            counter.aaGhiTangMaDVCS("HDBanLe")
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    'Lay Counter của HH nhập từ hóa đơn bán lẻ
    Private Sub GetCongToHangHoa()
        ' Product codes use the "HangHoa" key, and unlike the invoice number no business date is
        ' passed.
        txtMaHang.aaText = counter.aaGetCounter("HangHoa")
    End Sub
    'Tang counter của HH nhập từ hóa đơn bán lẻ
    Private Sub TangCongToHangHoa()
        counter.aaGhiTangCounter("HangHoa")
    End Sub
#End Region

#Region "Chuc nang trả từng món từ grd Dat hàng sang màn hình trả hàng"
    ''' <summary>
    ''' Acts only on a right-button double-click over a real order line. Grid row N maps to dtItem
    ''' row N - 1, so grid row 0 is never processed. The hourly charge lines "TienGio" and
    ''' "TienGio2" are excluded by a case-insensitive match, so hours cannot be returned one at a
    ''' time.
    ''' </summary>
    Private Sub gItem_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gItem.MouseDoubleClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If gItem.Row > 0 And gItem.Item(gItem.Row, "MaHang").ToString.ToLower <> "TienGio".ToLower And gItem.Item(gItem.Row, "MaHang").ToString.ToLower <> "TienGio2".ToLower Then
                    Dim aaMaHang As String
                    Dim aaSoLuong, aaGiaBan As Double
                    Dim aaTrangThai As Integer

                    aaMaHang = gItem.Item(gItem.Row, "MaHang")
                    aaSoLuong = gItem.Item(gItem.Row, "SoLuong")
                    aaGiaBan = gItem.Item(gItem.Row, "GiaBan")
                    aaTrangThai = gItem.Item(gItem.Row, "TrangThai")
                    ' Only whole units are returned. A line with a quantity below 1, such as 0.5,
                    ' is refused with a message pointing to the quick return tool, and nothing is
                    ' changed.
                    If aaSoLuong >= 1 Then
                        Dim dr() As DataRow
                        ' The line's TrangThai picks the branch. Status 0 records a return row
                        ' only when GhiNhanTraMon is 1; otherwise it only reduces the order line.
                        ' Statuses 1 and 2 first require LnkTraMonInCheBien or btnChoTraMon to be
                        ' enabled, so the enabled state of those controls acts as the permission
                        ' check. Any other status skips all three branches but still recomputes
                        ' and saves.
                        If aaTrangThai = 0 Then
                            If GhiNhanTraMon = 1 Then
                                ' Looks for a return row created by this handler (Field1 = 1) for
                                ' the same product and status, so repeated clicks add to one row
                                ' instead of adding new ones. Single quotes in the code are
                                ' doubled so a code like O'K cannot break the filter expression.
                                dr = dtReturnItem.Select("MaHang = '" & aaMaHang.Replace("'", "''") & "' and TrangThai = 0 and Field1 = 1")
                                If dr.Length = 0 Then
                                    ' The row is added to the table before its fields are filled,
                                    ' so it is already counted when Sum_Col runs below.
                                    drReturnItem = dtReturnItem.NewRow
                                    dtReturnItem.Rows.Add(drReturnItem)
                                    drReturnItem("ID1") = txtID1.aaText
                                    drReturnItem("MaHang") = aaMaHang
                                    drReturnItem("SoLuong") = 1
                                    drReturnItem("GiaBan") = aaGiaBan
                                    drReturnItem("GiaVon") = 0
                                    drReturnItem("GiaTruoc") = 0
                                    drReturnItem("KhuyenMai") = 0
                                    ' A returned unit carries the selling price with no discount
                                    ' or promotion: TienHang = 1 × GiaBan and ThanhTien =
                                    ' TienHang. The store is always "KBH".
                                    drReturnItem("TienHang") = drReturnItem("SoLuong") * drReturnItem("GiaBan")
                                    drReturnItem("CK") = 0
                                    drReturnItem("TienCK") = 0
                                    drReturnItem("CK2") = 0
                                    drReturnItem("TienCK2") = 0
                                    drReturnItem("ThanhTien") = drReturnItem("TienHang")
                                    drReturnItem("MaKho") = "KBH"
                                    drReturnItem("Huy") = 0
                                    drReturnItem("TrangThai") = aaTrangThai
                                    drReturnItem("Field1") = 1

                                ElseIf dr.Length > 0 Then
                                    ' IndexOf turns the first matching row into a position so it
                                    ' can be updated in place.
                                    RowReturnItem = dtReturnItem.Rows.IndexOf(dr(0))
                                    ' Merge example: an existing return row of 1 at GiaBan 50000
                                    ' becomes SoLuong 2, TienHang 100000 and ThanhTien 100000.
                                    dtReturnItem.Rows(RowReturnItem)("SoLuong") = dtReturnItem.Rows(RowReturnItem)("SoLuong") + 1
                                    dtReturnItem.Rows(RowReturnItem)("TienHang") = dtReturnItem.Rows(RowReturnItem)("SoLuong") * dtReturnItem.Rows(RowReturnItem)("GiaBan")
                                    dtReturnItem.Rows(RowReturnItem)("ThanhTien") = dtReturnItem.Rows(RowReturnItem)("TienHang")

                                End If
                                ' dtReturnInfo holds a single header row. The first return copies
                                ' the invoice header from the form controls and zeroes cost,
                                ' discount, tax, service charge and advance. Later returns only
                                ' refresh the totals, area and table.
                                If dtReturnInfo.Rows.Count = 0 Then
                                    drReturnInfo = dtReturnInfo.NewRow
                                    dtReturnInfo.Rows.Add(drReturnInfo)

                                    drReturnInfo("ID1") = txtID1.aaText
                                    drReturnInfo("ID2") = txtID2.aaText
                                    drReturnInfo("NgayLap") = dtpNgayLap.aaValue
                                    drReturnInfo("NgayHT") = dtpNgayHT.aaValue
                                    drReturnInfo("MaNVLap") = cboMaNVLap.aaValueCode
                                    drReturnInfo("NVPVu") = cboNVPVu.aaValueCode
                                    drReturnInfo("NVchonMon") = cboNVChonMon.aaValueCode
                                    drReturnInfo("MaKH") = cboMaKH.aaValueCode
                                    drReturnInfo("ThueSuat") = cboThueSuat.aaValueCode
                                    drReturnInfo("ChiPhi") = 0
                                    drReturnInfo("SiLe") = 1
                                    ' TienHang and TongTien are both the sum of TienHang over
                                    ' every return row, so the return total never includes tax or
                                    ' service charge.
                                    drReturnInfo("TienHang") = Sum_Col(dtReturnItem, "TienHang")
                                    drReturnInfo("CK") = 0
                                    drReturnInfo("TienCK") = 0
                                    drReturnInfo("TienThue") = 0
                                    drReturnInfo("PhiPhucVu") = 0
                                    drReturnInfo("TienPhiPhucVu") = 0
                                    drReturnInfo("TamUng") = 0
                                    drReturnInfo("TongTien") = Sum_Col(dtReturnItem, "TienHang")
                                    drReturnInfo("Huy") = 0
                                    drReturnInfo("MaKV") = txtMaKV.aaText
                                    drReturnInfo("MaBan") = txtMaBan.aaText
                                Else
                                    dtReturnInfo.Rows(0)("TienHang") = Sum_Col(dtReturnItem, "TienHang")
                                    dtReturnInfo.Rows(0)("TongTien") = Sum_Col(dtReturnItem, "TienHang")
                                    dtReturnInfo.Rows(0)("MaKV") = txtMaKV.aaText
                                    dtReturnInfo.Rows(0)("MaBan") = txtMaBan.aaText
                                End If
                            End If
                            ' Takes one unit off the order line and recomputes its amounts. STCK
                            ' decides whether the discount percentage or the fixed discount amount
                            ' is kept.
                            RowItem = gItem.Row - 1
                            dtItem.Rows(RowItem)("SoLuong") = Cdbl(dtItem.Rows(RowItem)("SoLuong")) - 1
                            dtItem.Rows(RowItem)("TienHang") = dtItem.Rows(RowItem)("SoLuong") * dtItem.Rows(RowItem)("GiaBan")
                            If (dtItem.Rows(RowItem)("STCK") = False) Then
                                ' With a percentage discount, the amount is recomputed. Example:
                                ' quantity 3 → 2 at GiaBan 40000 gives TienHang 80000; with CK 10,
                                ' TienCK is 8000 and ThanhTien is 72000.
                                dtItem.Rows(RowItem)("TienCK") = dtItem.Rows(RowItem)("TienHang") * dtItem.Rows(RowItem)("CK") / 100
                            Else
                                ' With a fixed discount amount, TienCK is kept and the percentage
                                ' is derived. Example: TienCK 8000 on TienHang 80000 gives CK 10.
                                dtItem.Rows(RowItem)("CK") = dtItem.Rows(RowItem)("TienCK") * 100 / dtItem.Rows(RowItem)("TienHang")
                            End If
                            dtItem.Rows(RowItem)("ThanhTien") = dtItem.Rows(RowItem)("TienHang") - dtItem.Rows(RowItem)("TienCK")

                            ' Once the last unit is returned, the order line is deleted from
                            ' dtItem.
                            If dtItem.Rows(RowItem)("SoLuong") <= 0 Then
                                dtItem.Rows(RowItem).Delete()
                            End If

                        ElseIf aaTrangThai = 1 Then
                            ' Items with status 1 can be returned only when LnkTraMonInCheBien is
                            ' enabled; otherwise the user is told and nothing changes.
                            If LnkTraMonInCheBien.Enabled = False Then
                                MessageBox.Show("User đăng nhập không đủ quyền để trả hàng.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If

                            ' Same merge and header logic as status 0, but keyed on TrangThai = 1
                            ' and without the GhiNhanTraMon condition, so a return row is always
                            ' recorded.
                            dr = dtReturnItem.Select("MaHang = '" & aaMaHang.Replace("'", "''") & "' and TrangThai = 1 and Field1 = 1")
                            If dr.Length = 0 Then
                                drReturnItem = dtReturnItem.NewRow
                                dtReturnItem.Rows.Add(drReturnItem)
                                drReturnItem("ID1") = txtID1.aaText
                                drReturnItem("MaHang") = aaMaHang
                                drReturnItem("SoLuong") = 1
                                drReturnItem("GiaBan") = aaGiaBan
                                drReturnItem("GiaVon") = 0
                                drReturnItem("GiaTruoc") = 0
                                drReturnItem("KhuyenMai") = 0
                                drReturnItem("TienHang") = drReturnItem("SoLuong") * drReturnItem("GiaBan")
                                drReturnItem("CK") = 0
                                drReturnItem("TienCK") = 0
                                drReturnItem("CK2") = 0
                                drReturnItem("TienCK2") = 0
                                drReturnItem("ThanhTien") = drReturnItem("TienHang")
                                drReturnItem("MaKho") = "KBH"
                                drReturnItem("Huy") = 0
                                drReturnItem("TrangThai") = aaTrangThai
                                drReturnItem("Field1") = 1

                            ElseIf dr.Length > 0 Then
                                RowReturnItem = dtReturnItem.Rows.IndexOf(dr(0))
                                dtReturnItem.Rows(RowReturnItem)("SoLuong") = dtReturnItem.Rows(RowReturnItem)("SoLuong") + 1
                                dtReturnItem.Rows(RowReturnItem)("TienHang") = dtReturnItem.Rows(RowReturnItem)("SoLuong") * dtReturnItem.Rows(RowReturnItem)("GiaBan")
                                dtReturnItem.Rows(RowReturnItem)("ThanhTien") = dtReturnItem.Rows(RowReturnItem)("TienHang")

                            End If
                            If dtReturnInfo.Rows.Count = 0 Then
                                drReturnInfo = dtReturnInfo.NewRow
                                dtReturnInfo.Rows.Add(drReturnInfo)

                                drReturnInfo("ID1") = txtID1.aaText
                                drReturnInfo("ID2") = txtID2.aaText
                                drReturnInfo("NgayLap") = dtpNgayLap.aaValue
                                drReturnInfo("NgayHT") = dtpNgayHT.aaValue
                                drReturnInfo("MaNVLap") = cboMaNVLap.aaValueCode
                                drReturnInfo("NVPVu") = cboNVPVu.aaValueCode
                                drReturnInfo("NVchonMon") = cboNVChonMon.aaValueCode
                                drReturnInfo("MaKH") = cboMaKH.aaValueCode
                                drReturnInfo("ThueSuat") = cboThueSuat.aaValueCode
                                drReturnInfo("ChiPhi") = 0
                                drReturnInfo("SiLe") = 1
                                drReturnInfo("TienHang") = Sum_Col(dtReturnItem, "TienHang")
                                drReturnInfo("CK") = 0
                                drReturnInfo("TienCK") = 0
                                drReturnInfo("TienThue") = 0
                                drReturnInfo("PhiPhucVu") = 0
                                drReturnInfo("TienPhiPhucVu") = 0
                                drReturnInfo("TamUng") = 0
                                drReturnInfo("TongTien") = Sum_Col(dtReturnItem, "TienHang")
                                drReturnInfo("Huy") = 0
                                drReturnInfo("MaKV") = txtMaKV.aaText
                                drReturnInfo("MaBan") = txtMaBan.aaText
                            Else
                                dtReturnInfo.Rows(0)("TienHang") = Sum_Col(dtReturnItem, "TienHang")
                                dtReturnInfo.Rows(0)("TongTien") = Sum_Col(dtReturnItem, "TienHang")
                                dtReturnInfo.Rows(0)("MaKV") = txtMaKV.aaText
                                dtReturnInfo.Rows(0)("MaBan") = txtMaBan.aaText
                            End If
                            ' Reduces the order line exactly as in the status 0 branch.
                            RowItem = gItem.Row - 1
                            dtItem.Rows(RowItem)("SoLuong") = Cdbl(dtItem.Rows(RowItem)("SoLuong")) - 1
                            dtItem.Rows(RowItem)("TienHang") = dtItem.Rows(RowItem)("SoLuong") * dtItem.Rows(RowItem)("GiaBan")
                            If (dtItem.Rows(RowItem)("STCK") = False) Then
                                dtItem.Rows(RowItem)("TienCK") = dtItem.Rows(RowItem)("TienHang") * dtItem.Rows(RowItem)("CK") / 100
                            Else
                                dtItem.Rows(RowItem)("CK") = dtItem.Rows(RowItem)("TienCK") * 100 / dtItem.Rows(RowItem)("TienHang")
                            End If
                            dtItem.Rows(RowItem)("ThanhTien") = dtItem.Rows(RowItem)("TienHang") - dtItem.Rows(RowItem)("TienCK")

                            If dtItem.Rows(RowItem)("SoLuong") <= 0 Then
                                dtItem.Rows(RowItem).Delete()
                            End If
                        ElseIf aaTrangThai = 2 Then
                            ' Items with status 2 are gated by the enabled state of btnChoTraMon.
                            If btnChoTraMon.Enabled = False Then
                                MessageBox.Show("User đăng nhập không đủ quyền để trả hàng.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If
                            ' Same merge, header and line reduction as status 1, keyed on
                            ' TrangThai = 2.
                            dr = dtReturnItem.Select("MaHang = '" & aaMaHang.Replace("'", "''") & "' and TrangThai = 2 and Field1 = 1")
                            If dr.Length = 0 Then
                                drReturnItem = dtReturnItem.NewRow
                                dtReturnItem.Rows.Add(drReturnItem)
                                drReturnItem("ID1") = txtID1.aaText
                                drReturnItem("MaHang") = aaMaHang
                                drReturnItem("SoLuong") = 1
                                drReturnItem("GiaBan") = aaGiaBan
                                drReturnItem("GiaVon") = 0
                                drReturnItem("GiaTruoc") = 0
                                drReturnItem("KhuyenMai") = 0
                                drReturnItem("TienHang") = drReturnItem("SoLuong") * drReturnItem("GiaBan")
                                drReturnItem("CK") = 0
                                drReturnItem("TienCK") = 0
                                drReturnItem("CK2") = 0
                                drReturnItem("TienCK2") = 0
                                drReturnItem("ThanhTien") = drReturnItem("TienHang")
                                drReturnItem("MaKho") = "KBH"
                                drReturnItem("Huy") = 0
                                drReturnItem("TrangThai") = aaTrangThai
                                drReturnItem("Field1") = 1

                            ElseIf dr.Length > 0 Then
                                RowReturnItem = dtReturnItem.Rows.IndexOf(dr(0))
                                dtReturnItem.Rows(RowReturnItem)("SoLuong") = dtReturnItem.Rows(RowReturnItem)("SoLuong") + 1
                                dtReturnItem.Rows(RowReturnItem)("TienHang") = dtReturnItem.Rows(RowReturnItem)("SoLuong") * dtReturnItem.Rows(RowReturnItem)("GiaBan")
                                dtReturnItem.Rows(RowReturnItem)("ThanhTien") = dtReturnItem.Rows(RowReturnItem)("TienHang")
                            End If
                            If dtReturnInfo.Rows.Count = 0 Then
                                drReturnInfo = dtReturnInfo.NewRow
                                dtReturnInfo.Rows.Add(drReturnInfo)

                                drReturnInfo("ID1") = txtID1.aaText
                                drReturnInfo("ID2") = txtID2.aaText
                                drReturnInfo("NgayLap") = dtpNgayLap.aaValue
                                drReturnInfo("NgayHT") = dtpNgayHT.aaValue
                                drReturnInfo("MaNVLap") = cboMaNVLap.aaValueCode
                                drReturnInfo("NVPVu") = cboNVPVu.aaValueCode
                                drReturnInfo("NVchonMon") = cboNVChonMon.aaValueCode
                                drReturnInfo("MaKH") = cboMaKH.aaValueCode
                                drReturnInfo("ThueSuat") = cboThueSuat.aaValueCode
                                drReturnInfo("ChiPhi") = 0
                                drReturnInfo("SiLe") = 1
                                drReturnInfo("TienHang") = Sum_Col(dtReturnItem, "TienHang")
                                drReturnInfo("CK") = 0
                                drReturnInfo("TienCK") = 0
                                drReturnInfo("TienThue") = 0
                                drReturnInfo("PhiPhucVu") = 0
                                drReturnInfo("TienPhiPhucVu") = 0
                                drReturnInfo("TamUng") = 0
                                drReturnInfo("TongTien") = Sum_Col(dtReturnItem, "TienHang")
                                drReturnInfo("Huy") = 0
                                drReturnInfo("MaKV") = txtMaKV.aaText
                                drReturnInfo("MaBan") = txtMaBan.aaText
                            Else
                                dtReturnInfo.Rows(0)("TienHang") = Sum_Col(dtReturnItem, "TienHang")
                                dtReturnInfo.Rows(0)("TongTien") = Sum_Col(dtReturnItem, "TienHang")
                                dtReturnInfo.Rows(0)("MaKV") = txtMaKV.aaText
                                dtReturnInfo.Rows(0)("MaBan") = txtMaBan.aaText
                            End If
                            RowItem = gItem.Row - 1
                            dtItem.Rows(RowItem)("SoLuong") = Cdbl(dtItem.Rows(RowItem)("SoLuong")) - 1
                            dtItem.Rows(RowItem)("TienHang") = dtItem.Rows(RowItem)("SoLuong") * dtItem.Rows(RowItem)("GiaBan")
                            If (dtItem.Rows(RowItem)("STCK") = False) Then
                                dtItem.Rows(RowItem)("TienCK") = dtItem.Rows(RowItem)("TienHang") * dtItem.Rows(RowItem)("CK") / 100
                            Else
                                dtItem.Rows(RowItem)("CK") = dtItem.Rows(RowItem)("TienCK") * 100 / dtItem.Rows(RowItem)("TienHang")
                            End If
                            dtItem.Rows(RowItem)("ThanhTien") = dtItem.Rows(RowItem)("TienHang") - dtItem.Rows(RowItem)("TienCK")

                            If dtItem.Rows(RowItem)("SoLuong") <= 0 Then
                                dtItem.Rows(RowItem).Delete()
                            End If

                        End If
                        ' Totals are recomputed with the current chkSTTien and chkSTTienPVu
                        ' settings before the temporary invoice is saved. LuuHoaDon_Tmp runs
                        ' first, then LuuHoaDon_Tmp_AfterSave.
                        TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                        LuuHoaDon_Tmp(False)
                        LuuHoaDon_Tmp_AfterSave(False)
                        ' When no order or return lines remain and hourly billing is off, the
                        ' invoice is deleted by txtID1 and the form is reset. Both tables are
                        ' cleared, the grids are rebound and reformatted, and a blank dtInfo row
                        ' is added so the bound controls have a row to show. The table caption is
                        ' restored and SetColorTable is called with -1 for the current table cell.
                        If dtItem.Rows.Count = 0 And dtReturnItem.Rows.Count = 0 And chkTinhGio.Checked = False Then
                            ' The delete runs before the tables are cleared, while txtID1 still
                            ' holds the invoice being removed.
                            DeleteHoaDonBan(txtID1.aaText)

                            dtInfo.Rows.Clear()
                            dtItem.Rows.Clear()

                            dtReturnInfo.Rows.Clear()
                            dtReturnItem.Rows.Clear()
                            gItem.DataSource = dtItem
                            Call FormatGrid_Item()

                            gReturn.DataSource = dtReturnItem
                            Call FormatGrid_Return()

                            drInfo = dtInfo.NewRow
                            dtInfo.Rows.Add(drInfo)
                            Call RefreshDataControl()
                            Label6.Text = "BÀN - KHU VỰC"
                            SetColorTable(iTableRow, iTableCol, -1)

                        End If
                        If RowItem + 1 >= gItem.Rows.Count Then
                            gItem.Row = gItem.Rows.Count - 1
                        ElseIf RowItem + 1 < gItem.Rows.Count Then
                            gItem.Row = RowItem + 1
                        End If
                    ElseIf aaSoLuong < 1 Then
                        MessageBox.Show("Số lượng nhỏ hơn 1, bạn hãy trả hàng bằng công cụ trả hàng nhanh.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub


                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors are shown and not rethrown. Table changes made before the failure stay in
            ' place and are not rolled back.
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "Menu Tinh Gio"
    ''' <summary>
    ''' Hourly billing can start only once an invoice is selected (txtID1 is not empty). Checked is
    ''' always set to match the answer, whatever the click itself toggled.
    ''' </summary>
    Private Sub chkTinhGio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTinhGio.Click

        If txtID1.aaText = "" Then
            MsgBox("Bạn chưa chọn phòng, nhấp chuột vào phòng để chọn!")
            chkTinhGio.Checked = False
        Else
            Select Case MsgBox("Bạn có muốn bắt đầu tính tiền giờ không?", MsgBoxStyle.YesNo, "Thong Bao")
                Case MsgBoxResult.Yes
                    ' Confirming checks the box and also disables it, so the start time cannot be
                    ' taken back from here.
                    chkTinhGio.Checked = True
                    chkTinhGio.Enabled = False
                    ' The entry time is stored twice: in dtpNgayVao, txtGioVao and txtPhutVao, and
                    ' again in the controls ending in 1.
                    dtpNgayVao.aaValue = Now
                    txtGioVao.aaText = Now.Hour
                    txtPhutVao.aaText = Now.Minute
                    dtpNgayVao1.aaValue = dtpNgayVao.aaValue
                    txtGioVao1.aaText = txtGioVao.aaText
                    txtPhutVao1.aaText = txtPhutVao.aaText
                    ' Hour and minute are not zero-padded. Example: an entry at 09:05 on 3 Feb
                    ' 2024 shows "03/02/2024   9:5".
                    lblNgayGioVao.Text = "Ngày giờ vào: " & Format(dtpNgayVao.aaValue, "dd/MM/yyyy") & "   " & txtGioVao.aaText & ":" & txtPhutVao.aaText
                    ' Recompute and save straight away so the stored invoice includes the start
                    ' time.
                    TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                    LuuHoaDon_Tmp(False)
                    LuuHoaDon_Tmp_AfterSave(False)
                Case MsgBoxResult.No
                    chkTinhGio.Checked = False
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Positions the hourly panel before toggling it. When TinhGio_x and TinhGio_y are both 0 the
    ''' panel is centred on the form; otherwise the stored position is used. Example: a form 1000
    ''' wide and a panel 400 wide gives Left = 300.
    ''' </summary>
    Private Sub lnkTienGio_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTienGio.LinkClicked
        If TinhGio_x = 0 And TinhGio_y = 0 Then
            pnlTienGio.Location = New Point(CInt(Me.Width / 2 - pnlTienGio.Width / 2), CInt(Me.Height / 2 - pnlTienGio.Height / 2))
        Else
            pnlTienGio.Top = TinhGio_y
            pnlTienGio.Left = TinhGio_x
        End If
        ' BringToFront keeps the panel above other controls when it becomes visible; the same
        ' click hides it if it is already showing.
        pnlTienGio.BringToFront()
        pnlTienGio.Visible = Not pnlTienGio.Visible
    End Sub
    ''' <summary>
    ''' Toggles the panel without changing its position.
    ''' </summary>
    Private Sub LinkLabel6_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked
        pnlTienGio.Visible = Not pnlTienGio.Visible
    End Sub
#End Region

End Class
