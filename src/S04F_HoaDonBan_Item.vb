' Handles Enter in the quantity box of the sales form and turns the typed quantity into changes on
' the invoice line table dtItem. A negative quantity returns goods: it reduces the first dtItem
' row of that item, checking rows not yet printed (TrangThai 0), then those with TrangThai 1, then
' TrangThai 2. It also records the returned amount in dtReturnItem and a single header row in
' dtReturnInfo. A positive quantity adds goods at a time-based price from GetPrice, expands set
' items listed in dtGoiMonNhanh into their components, merges with an existing unprinted row at
' the same price and applies any discount from dtChietKhauHangHoa. Every accepted change then goes
' through TinhTien and the two temporary save calls; if the invoice ends up empty, the form is
' reset. RowItem, RowReturnItem, drItem, drReturnItem, drReturnInfo and drGoiMonNhanh are not
' declared in the method, so their values outlive each call and are overwritten by it.
Imports System.Data.SqlClient
Imports sys_ConData.clsConData
Imports sys_Utility.sys_Utility
Imports sg_Controls
Imports sg_Security
Partial Public Class S04F_HoaDonBan
   Inherits sys_InheritsForm.Template_4

    ''' <summary>
    ''' Runs only for Enter. A change to the data tables is followed, within the same call, by
    ''' recalculation and saving, so no totals are left stale between keystrokes.
    ''' </summary>
    Private Sub txtQty_aaKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty.aaKeyDown
        Try
            Dim flagLocation As Boolean = False

            If e.KeyCode <> Keys.Enter Then Exit Sub
            ' Items coded TienGio or TienGio2 (compared without case) are left untouched here; the
            ' method returns before any check or change.
            If txtDishID.aaValueCode.ToLower = "TienGio".ToLower Or txtDishID.aaValueCode.ToLower = "TienGio2".ToLower Then
                Exit Sub
            End If

            ' Any empty field among invoice ID, area and table counts as "no table chosen". With
            ' ChonBanMacDinh = 1 a table is picked by ChonBanMacDinhTheoHeThong and processing
            ' goes on; otherwise the user is told to click a table and nothing changes.
            If txtID1.aaText = "" Or txtMaKV.aaText = "" Or txtMaBan.aaText = "" Then

                If ChonBanMacDinh = 1 Then
                    ChonBanMacDinhTheoHeThong()
                    flagLocation = True
                Else
                    MsgBox("Bạn chưa chọn bàn, nhấp chuột vào bàn để chọn!", MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1, "RalneTix")
                    Exit Sub
                End If
                
            End If

            ' The item must have a code in the box and a row in dtNhomHangHangHoa. A quantity of 0
            ' does nothing. Text that cannot convert to a number raises an exception that ends in
            ' the Catch block.
            If txtDishID.aaText.Trim.Length = 0 Then Exit Sub
            Dim arrDr As DataRow() = dtNhomHangHangHoa.Select("MaHang='" + txtDishID.aaValueCode + "'")
            If arrDr.Length = 0 Then Exit Sub
            If txtQty.aaText = 0 Then Exit Sub
            'Kiểm tra xem bàn đã chọn chưa
            If txtID1.aaText = "" Then
                MessageBox.Show("Bạn chưa chọn bàn, nhấp chuột vào bàn để chọn.", "RalneTix", _
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Negative quantity means a return. The three selections split the item's lines by
            ' print state, and the If/ElseIf below uses only the first state that has rows.
            ' Example: rows with TrangThai 0 (qty 2) and TrangThai 1 (qty 3), typed -4: the
            ' TrangThai 0 branch runs, 4 > 2.001, and the entry is refused instead of spilling
            ' into the printed row.
            If txtQty.aaText < 0 Then
                Dim arrDr_2 As DataRow() = dtItem.Select("MaHang = '" + txtDishID.aaValueCode + "' and TrangThai = 0")
                Dim arrDr_1 As DataRow() = dtItem.Select("MaHang = '" + txtDishID.aaValueCode + "' and TrangThai = 1")
                Dim arrDr_0 As DataRow() = dtItem.Select("MaHang = '" + txtDishID.aaValueCode + "' and TrangThai = 2")

                If arrDr_2.Length > 0 Then
                    'Ghi nhan tra mon
                    RowItem = dtItem.Rows.IndexOf(arrDr_2(0))
                    ' The 0.001 margin absorbs floating-point error in the quantity comparison:
                    ' with 2 on the row, -2 passes and -2.0005 passes, -2.01 is refused.
                    If Math.Abs(CDbl(txtQty.aaText)) > CDbl(dtItem.Rows(RowItem)("SoLuong")) + 0.001 Then
                        MessageBox.Show("Số lượng nhập trả không được lớn hơn số lượng hiện có(Chưa in chế biến & hóa đơn).", "RalneTix", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtQty.Focus()
                        Exit Sub
                    End If

                    ' For unprinted lines the return is logged in dtReturnItem only when
                    ' GhiNhanTraMon = 1. The TrangThai 1 and 2 branches log every return without
                    ' this setting.
                    If GhiNhanTraMon = 1 Then
                        ' One log row is kept per item, TrangThai and Field1 = 1. A second return
                        ' of the same item adds to that row instead of creating a new one.
                        Dim arrDrReturnItem() As DataRow = dtReturnItem.Select("MaHang = '" + txtDishID.aaValueCode + "' and TrangThai = 0 and Field1 = 1")
                        If arrDrReturnItem.Length = 0 Then
                            ' drReturnItem keeps pointing at this newly added row after the method
                            ' ends, since it is not a local variable.
                            drReturnItem = dtReturnItem.NewRow
                            dtReturnItem.Rows.Add(drReturnItem)

                            drReturnItem("ID1") = txtID1.aaText
                            drReturnItem("MaHang") = txtDishID.aaValueCode
                            drReturnItem("SoLuong") = Math.Abs(CDbl(txtQty.aaText))
                            ' The log row takes the selling price of the line being reduced and
                            ' carries no discount, so ThanhTien equals TienHang. Example:
                            ' returning 2 at a GiaBan of 50000 gives SoLuong 2, TienHang 100000,
                            ' ThanhTien 100000.
                            drReturnItem("GiaBan") = dtItem.Rows(RowItem)("GiaBan")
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
                            drReturnItem("TrangThai") = 0
                            drReturnItem("Field1") = 1 '1: Cho tra mon
                        ElseIf arrDrReturnItem.Length > 0 Then
                            ' Accumulates onto the existing log row and rebuilds its money from
                            ' the stored price. Example: 2 already logged at 50000, another -1
                            ' gives SoLuong 3, TienHang and ThanhTien 150000.
                            RowReturnItem = dtReturnItem.Rows.IndexOf(arrDrReturnItem(0))
                            dtReturnItem.Rows(RowReturnItem)("SoLuong") = dtReturnItem.Rows(RowReturnItem)("SoLuong") + Math.Abs(CDbl(txtQty.aaText))
                            dtReturnItem.Rows(RowReturnItem)("TienHang") = dtReturnItem.Rows(RowReturnItem)("SoLuong") * dtReturnItem.Rows(RowReturnItem)("GiaBan")
                            dtReturnItem.Rows(RowReturnItem)("ThanhTien") = dtReturnItem.Rows(RowReturnItem)("TienHang")
                        End If


                        ' dtReturnInfo holds one header row. The first return builds it from the
                        ' current form controls. Later returns only refresh its totals and its
                        ' area and table. Both TienHang and TongTien take the value Sum_Col
                        ' returns for TienHang over every dtReturnItem row, whatever its
                        ' TrangThai.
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

                            ' Area and table are written in both branches, so the header follows
                            ' the table shown on the form at the time of the latest return.
                            drReturnInfo("MaKV") = txtMaKV.aaText
                            drReturnInfo("MaBan") = txtMaBan.aaText

                        Else
                            dtReturnInfo.Rows(0)("TienHang") = Sum_Col(dtReturnItem, "TienHang")
                            dtReturnInfo.Rows(0)("TongTien") = Sum_Col(dtReturnItem, "TienHang")
                            dtReturnInfo.Rows(0)("MaKV") = txtMaKV.aaText
                            dtReturnInfo.Rows(0)("MaBan") = txtMaBan.aaText

                        End If
                    End If

                    'end ghi nhận trả món
                    dtItem.Rows(RowItem)("SoLuong") = CDbl(dtItem.Rows(RowItem)("SoLuong")) + CDbl(txtQty.aaText)
                    ' The quantity has just been lowered by the typed negative amount. With STCK
                    ' False the CK percentage drives TienCK; otherwise the fixed TienCK stays and
                    ' CK is recomputed, skipped when TienHang is 0 to avoid dividing by zero.
                    ' Example: price 50000, quantity 3 to 1, CK 10: TienHang 50000, TienCK 5000,
                    ' ThanhTien 45000.
                    dtItem.Rows(RowItem)("TienHang") = dtItem.Rows(RowItem)("SoLuong") * dtItem.Rows(RowItem)("GiaBan")
                    If dtItem.Rows(RowItem)("STCK") = False Then
                        dtItem.Rows(RowItem)("TienCK") = dtItem.Rows(RowItem)("TienHang") * dtItem.Rows(RowItem)("CK") / 100
                    ElseIf dtItem.Rows(RowItem)("TienHang") <> 0 Then
                        ' Example with STCK True: TienCK 10000 over a new TienHang of 50000 gives
                        ' CK = 10000 * 100 / 50000 = 20.
                        dtItem.Rows(RowItem)("CK") = dtItem.Rows(RowItem)("TienCK") * 100 / dtItem.Rows(RowItem)("TienHang")
                    End If
                    dtItem.Rows(RowItem)("ThanhTien") = dtItem.Rows(RowItem)("TienHang") - dtItem.Rows(RowItem)("TienCK")
                    ' A line reduced to zero or below is deleted. DataRow.Delete removes a row
                    ' added since the last AcceptChanges and otherwise marks it Deleted for the
                    ' next update.
                    If dtItem.Rows(RowItem)("SoLuong") <= 0 Then
                        dtItem.Rows(RowItem).Delete()
                    End If

                ElseIf arrDr_1.Length > 0 Then
                    'Kiểm tra điều kiện trả món đã in
                    If LnkTraMonInCheBien.Enabled = False Then
                        MessageBox.Show("User đăng nhập không đủ quyền để trả hàng.", "RalneTix", _
                                                                           MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtQty.Focus()
                        Exit Sub
                    End If

                    RowItem = dtItem.Rows.IndexOf(arrDr_1(0))
                    ' Same 0.001 margin as above, measured against the quantity of the TrangThai 1
                    ' row found.
                    If Math.Abs(CDbl(txtQty.aaText)) > CDbl(dtItem.Rows(RowItem)("SoLuong")) + 0.001 Then
                        MessageBox.Show("Số lượng nhập trả không được lớn hơn số lượng đã in Chế biến.", "RalneTix", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtQty.Focus()
                        Exit Sub
                    End If
                    'Ghi nhận trả món
                    Dim arrDrReturnItem() As DataRow = dtReturnItem.Select("MaHang = '" + txtDishID.aaValueCode + "' and TrangThai = 1 and Field1 = 1")
                    If arrDrReturnItem.Length = 0 Then

                        drReturnItem = dtReturnItem.NewRow
                        dtReturnItem.Rows.Add(drReturnItem)

                        drReturnItem("ID1") = txtID1.aaText
                        drReturnItem("MaHang") = txtDishID.aaValueCode
                        drReturnItem("SoLuong") = Math.Abs(CDbl(txtQty.aaText))
                        ' arrDr_1(0) is the same row that RowItem points at, so the logged price
                        ' matches the reduced line.
                        drReturnItem("GiaBan") = arrDr_1(0)("GiaBan")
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
                        ' Copying TrangThai from the source line keeps the log row's state equal
                        ' to the state it is filtered by at 155.
                        drReturnItem("TrangThai") = arrDr_1(0)("TrangThai") 'Đã in chế biến không.
                        drReturnItem("Field1") = 1 '1: Cho tra mon

                    ElseIf arrDrReturnItem.Length > 0 Then
                        RowReturnItem = dtReturnItem.Rows.IndexOf(arrDrReturnItem(0))
                        dtReturnItem.Rows(RowReturnItem)("SoLuong") = dtReturnItem.Rows(RowReturnItem)("SoLuong") + Math.Abs(CDbl(txtQty.aaText))
                        dtReturnItem.Rows(RowReturnItem)("TienHang") = dtReturnItem.Rows(RowReturnItem)("SoLuong") * dtReturnItem.Rows(RowReturnItem)("GiaBan")
                        dtReturnItem.Rows(RowReturnItem)("ThanhTien") = dtReturnItem.Rows(RowReturnItem)("TienHang")
                    End If
                    'End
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

                    ' Unlike the other two branches, TienCK here is recomputed from the CK
                    ' percentage whatever STCK holds. Example: price 50000, quantity 1 after the
                    ' return, CK 10: TienCK 5000, ThanhTien 45000.
                    dtItem.Rows(RowItem)("SoLuong") = CDbl(dtItem.Rows(RowItem)("SoLuong")) + CDbl(txtQty.aaText)
                    dtItem.Rows(RowItem)("TienHang") = dtItem.Rows(RowItem)("SoLuong") * dtItem.Rows(RowItem)("GiaBan")
                    dtItem.Rows(RowItem)("TienCK") = dtItem.Rows(RowItem)("SoLuong") * dtItem.Rows(RowItem)("GiaBan") * dtItem.Rows(RowItem)("CK") / 100
                    dtItem.Rows(RowItem)("ThanhTien") = dtItem.Rows(RowItem)("TienHang") - dtItem.Rows(RowItem)("TienCK")
                    ' A line reduced to zero or below is deleted, as in the TrangThai 0 branch.
                    If dtItem.Rows(RowItem)("SoLuong") <= 0 Then
                        dtItem.Rows(RowItem).Delete()
                    End If

                ElseIf arrDr_0.Length > 0 Then
                    ' Returning lines with TrangThai 2 depends on whether btnChoTraMon is enabled;
                    ' a disabled button blocks the return with a rights message.
                    If btnChoTraMon.Enabled = False Then
                        MessageBox.Show("User đăng nhập không đủ quyền để trả hàng.", "RalneTix", _
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtQty.Focus()
                        Exit Sub
                    End If

                    RowItem = dtItem.Rows.IndexOf(arrDr_0(0))
                    ' Same 0.001 margin, against the quantity of the TrangThai 2 row found.
                    If Math.Abs(CDbl(txtQty.aaText)) > CDbl(dtItem.Rows(RowItem)("SoLuong")) + 0.001 Then
                        MessageBox.Show("Số lượng nhập trả không được lớn hơn số lượng đã in Hóa đơn.", "RalneTix", _
                                                                            MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtQty.Focus()
                        Exit Sub
                    End If
                    'Ghi nhận trả món
                    Dim arrDrReturnItem() As DataRow = dtReturnItem.Select("MaHang = '" + txtDishID.aaValueCode + "' and TrangThai = 2 and Field1 = 1")
                    If arrDrReturnItem.Length = 0 Then

                        drReturnItem = dtReturnItem.NewRow
                        dtReturnItem.Rows.Add(drReturnItem)

                        drReturnItem("ID1") = txtID1.aaText
                        drReturnItem("MaHang") = txtDishID.aaValueCode
                        drReturnItem("SoLuong") = Math.Abs(CDbl(txtQty.aaText))
                        drReturnItem("GiaBan") = arrDr_0(0)("GiaBan")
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
                        drReturnItem("TrangThai") = arrDr_0(0)("TrangThai") 'Điểm nhận biết nếu đã in chế biến hành đã đc in hay chưa .
                        drReturnItem("Field1") = 1 '1: Cho tra mon

                    ElseIf arrDrReturnItem.Length > 0 Then
                        RowReturnItem = dtReturnItem.Rows.IndexOf(arrDrReturnItem(0))
                        dtReturnItem.Rows(RowReturnItem)("SoLuong") = dtReturnItem.Rows(RowReturnItem)("SoLuong") + Math.Abs(CDbl(txtQty.aaText))
                        dtReturnItem.Rows(RowReturnItem)("TienHang") = dtReturnItem.Rows(RowReturnItem)("SoLuong") * dtReturnItem.Rows(RowReturnItem)("GiaBan")
                        dtReturnItem.Rows(RowReturnItem)("ThanhTien") = dtReturnItem.Rows(RowReturnItem)("TienHang")
                    End If
                    'End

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
                    ' Recalculation follows the same STCK rule as the TrangThai 0 branch; lines
                    ' reaching zero or below are deleted.
                    dtItem.Rows(RowItem)("SoLuong") = CDbl(dtItem.Rows(RowItem)("SoLuong")) + CDbl(txtQty.aaText)
                    dtItem.Rows(RowItem)("TienHang") = dtItem.Rows(RowItem)("SoLuong") * dtItem.Rows(RowItem)("GiaBan")
                    If dtItem.Rows(RowItem)("STCK") = False Then
                        dtItem.Rows(RowItem)("TienCK") = dtItem.Rows(RowItem)("TienHang") * dtItem.Rows(RowItem)("CK") / 100
                    ElseIf dtItem.Rows(RowItem)("TienHang") <> 0 Then
                        dtItem.Rows(RowItem)("CK") = dtItem.Rows(RowItem)("TienCK") * 100 / dtItem.Rows(RowItem)("TienHang")
                    End If
                    dtItem.Rows(RowItem)("ThanhTien") = dtItem.Rows(RowItem)("TienHang") - dtItem.Rows(RowItem)("TienCK")
                    If dtItem.Rows(RowItem)("SoLuong") <= 0 Then
                        dtItem.Rows(RowItem).Delete()
                    End If

                End If

            ElseIf txtQty.aaText > 0 Then

                'Gọi điều kiện món nhanh
                Dim MaMon As String = txtDishID.aaValueCode
                ' Gia is set in one of the branches below before any row is written.
                Dim Gia As Double = 0
                ' An item listed in dtGoiMonNhanh is ordered as its components. Each component
                ' adds the SoLuong from its own dtGoiMonNhanh row; the typed quantity only selects
                ' this path. Example: a set with components at 1 and 2 adds 1 and 2 whether 1 or 3
                ' is typed.
                drGoiMonNhanh = dtGoiMonNhanh.Select("MaHang = '" + MaMon + "'")
                If drGoiMonNhanh.Length > 0 Then
                    For i As Integer = 0 To drGoiMonNhanh.Length - 1
                        ' From here MaMon holds the component code, so price, lookup and the new
                        ' row all use the component and not the set.
                        MaMon = CStr(drGoiMonNhanh(i)("MaMon"))
                        '-Gọi mặt hàng sẽ lấy theo giờ gọi mặt hàng.                
                        If ThoiDiemLayGiaBan = 0 Then
                            If dtInfo.Rows.Count > 0 Then
                                If IsDate(dtInfo.Rows(0)("Field3")) = True Then
                                    Gia = CDbl(GetPrice(MaMon, txtMaKV.aaText, CDate(dtInfo.Rows(0)("Field3")).Hour, CDate(dtInfo.Rows(0)("Field3")).Minute))
                                Else
                                    Gia = CDbl(GetPrice(MaMon, txtMaKV.aaText, Now.Hour, Now.Minute))
                                End If
                            Else
                                Gia = CDbl(GetPrice(MaMon, txtMaKV.aaText, Now.Hour, Now.Minute))
                            End If
                        Else
                            Gia = CDbl(GetPrice(MaMon, txtMaKV.aaText, Now.Hour, Now.Minute))
                        End If

                        ' A component merges only into an unprinted row with the same code and the
                        ' same GiaBan. A price change between orders, say 50000 then 55000, yields
                        ' a second row instead of altering the first.
                        Dim arrDrItem As DataRow() = dtItem.Select("MaHang = '" + MaMon + "' and TrangThai = 0 and GiaBan = " & Gia.ToString & " ")

                        If arrDrItem.Length = 0 Then
                            '&Thêm dòng mới vào dataTable
                            drItem = dtItem.NewRow
                            ' The row is added to dtItem before its columns are filled; drItem
                            ' keeps referring to it after the method ends.
                            dtItem.Rows.Add(drItem)

                            '@1: Ghi dữ liệu vào các cột có sẵn trong table
                            drItem("ID1") = txtID1.aaText
                            drItem("MaHang") = MaMon
                            ' Set component rows take the component's own name from the dish list,
                            ' or the set's name shown in txtDishID when the list lacks it.
                            Dim drMon As DataRow() = dtNhomHangHangHoa.Select("MaHang = '" & MaMon & "'")
                            drItem("TenHang") = If(drMon.Length > 0, drMon(0)("TenHang"), txtDishID.aaValueName)
                            ' Quantity comes from the component definition, not from txtQty.
                            drItem("SoLuong") = drGoiMonNhanh(i)("SoLuong")
                            drItem("GiaBan") = Gia
                            drItem("GiaTruoc") = 0
                            drItem("GiaVon") = 0
                            drItem("KhuyenMai") = 0
                            drItem("TienHang") = drItem("SoLuong") * drItem("GiaBan")
                            drItem("CK") = 0
                            drItem("TienCK") = 0
                            drItem("CK2") = 0
                            drItem("TienCK2") = 0
                            drItem("ThanhTien") = drItem("TienHang")
                            drItem("MaKho") = "KBH"
                            drItem("TrangThai") = 0
                            ' STTien and STCK start at 0, so a row without a discount entry is
                            ' treated as a percentage discount of 0.
                            drItem("STTien") = 0
                            drItem("STCK") = 0
                            drItem("Huy") = 0

                            ' A discount is applied only when exactly one dtChietKhauHangHoa row
                            ' matches the code; none or several leave CK and TienCK at 0. With
                            ' STCK False the percentage is copied: 2 x 50000 at CK 10 gives TienCK
                            ' 10000. The IIf calls treat DBNull as 0.
                            If dtChietKhauHangHoa IsNot Nothing Then
                                If dtChietKhauHangHoa.Select("MaHang = '" & drItem("MaHang") & "'").Length = 1 Then
                                    Dim dr_CK() As DataRow
                                    dr_CK = dtChietKhauHangHoa.Select("MaHang = '" & drItem("MaHang") & "'")
                                    If dr_CK(0)("STCK") = False Then
                                        'Số phần trăm CK
                                        drItem("CK") = dr_CK(0)("CK")
                                        drItem("STCK") = False
                                        drItem("TienCK") = IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan")) * IIf(IsDBNull(drItem("CK")), 0, drItem("CK")) / 100
                                    ElseIf dr_CK(0)("STCK") = True Then
                                        'Số tiền chiết khấu
                                        drItem("TienCK") = dr_CK(0)("TienCK")
                                        ' With STCK True the amount is copied and CK derived from
                                        ' it, when both TienCK and gross are nonzero: 10000 over 2
                                        ' x 50000 gives CK = 10.
                                        drItem("STCK") = True
                                        If drItem("TienCK") <> 0 Then
                                            If IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan")) <> 0 Then
                                                drItem("CK") = IIf(IsDBNull(drItem("TienCK")), 0, drItem("TienCK")) * 100 / (IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan")))
                                            End If

                                        End If

                                    End If
                                    ' ThanhTien is gross minus discount; TienHang was already set
                                    ' from the same quantity and price at 370, so it needs no
                                    ' recompute.
                                    drItem("ThanhTien") = IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan")) - IIf(IsDBNull(drItem("TienCK")), 0, drItem("TienCK"))
                                End If
                            End If

                        ElseIf arrDrItem.Length > 0 Then
                            ' Merging adds the component quantity to the existing row and reprices
                            ' it. With STCK True the fixed TienCK is kept and CK falls as TienHang
                            ' grows: 10000 over 150000 gives about 6.67.
                            RowItem = dtItem.Rows.IndexOf(arrDrItem(0))
                            drItem = dtItem.Rows(RowItem)
                            ' The += on the row's object values is late-bound numeric addition of
                            ' the two quantities.
                            drItem("SoLuong") += drGoiMonNhanh(i)("SoLuong")
                            drItem("TienHang") = drItem("SoLuong") * drItem("GiaBan")
                            If drItem("STCK") = False Then
                                drItem("TienCK") = drItem("TienHang") * drItem("CK") / 100
                            Else
                                drItem("CK") = drItem("TienCK") * 100 / drItem("TienHang")
                            End If
                            ' ThanhTien is rebuilt from the updated TienHang and TienCK, whichever
                            ' of the two drove the discount.
                            drItem("ThanhTien") = drItem("TienHang") - drItem("TienCK")
                        End If
                    Next
                Else 'goi mon thuong
                    '-Gọi mặt hàng sẽ lấy theo giờ gọi mặt hàng.                
                    If ThoiDiemLayGiaBan = 0 Then
                        If dtInfo.Rows.Count > 0 Then
                            If IsDate(dtInfo.Rows(0)("Field3")) = True Then
                                Gia = CDbl(GetPrice(MaMon, txtMaKV.aaText, CDate(dtInfo.Rows(0)("Field3")).Hour, CDate(dtInfo.Rows(0)("Field3")).Minute))
                            Else
                                Gia = CDbl(GetPrice(MaMon, txtMaKV.aaText, Now.Hour, Now.Minute))
                            End If
                        Else
                            Gia = CDbl(GetPrice(MaMon, txtMaKV.aaText, Now.Hour, Now.Minute))
                        End If
                    Else
                        Gia = CDbl(GetPrice(MaMon, txtMaKV.aaText, Now.Hour, Now.Minute))
                    End If

                    ' As with components, merging needs the same code, TrangThai 0 and the same
                    ' GiaBan; otherwise a new row is created.
                    Dim arrDrItem As DataRow() = dtItem.Select("MaHang = '" + txtDishID.aaValueCode + "' and TrangThai = 0 and GiaBan = " & Gia.ToString & " ")

                    If arrDrItem.Length = 0 Then
                        '&Thêm dòng mới vào dataTable
                        drItem = dtItem.NewRow
                        dtItem.Rows.Add(drItem)

                        '@1: Ghi dữ liệu vào các cột có sẵn trong table
                        drItem("ID1") = txtID1.aaText
                        drItem("MaHang") = txtDishID.aaValueCode
                        ' Name and quantity come straight from the item box and the typed
                        ' quantity.
                        drItem("TenHang") = txtDishID.aaValueName
                        drItem("SoLuong") = CDbl(txtQty.aaText)
                        drItem("GiaBan") = Gia
                        drItem("GiaTruoc") = 0
                        drItem("GiaVon") = 0
                        drItem("KhuyenMai") = 0
                        drItem("TienHang") = drItem("SoLuong") * drItem("GiaBan")
                        drItem("CK") = 0
                        drItem("TienCK") = 0
                        drItem("CK2") = 0
                        drItem("TienCK2") = 0
                        drItem("ThanhTien") = drItem("TienHang")
                        drItem("MaKho") = "KBH"
                        drItem("TrangThai") = 0
                        drItem("STTien") = 0
                        drItem("STCK") = 0
                        drItem("Huy") = 0

                        ' Same discount rule as for components: exactly one matching discount row,
                        ' percentage or fixed amount by its STCK.
                        If dtChietKhauHangHoa IsNot Nothing Then
                            If dtChietKhauHangHoa.Select("MaHang = '" & drItem("MaHang") & "'").Length = 1 Then
                                Dim dr_CK() As DataRow
                                dr_CK = dtChietKhauHangHoa.Select("MaHang = '" & drItem("MaHang") & "'")
                                If dr_CK(0)("STCK") = False Then
                                    'Số phần trăm CK
                                    drItem("CK") = dr_CK(0)("CK")
                                    drItem("STCK") = False
                                    drItem("TienCK") = IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan")) * IIf(IsDBNull(drItem("CK")), 0, drItem("CK")) / 100
                                ElseIf dr_CK(0)("STCK") = True Then
                                    'Số tiền chiết khấu
                                    drItem("TienCK") = dr_CK(0)("TienCK")
                                    drItem("STCK") = True
                                    If drItem("TienCK") <> 0 Then
                                        If IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan")) <> 0 Then
                                            drItem("CK") = IIf(IsDBNull(drItem("TienCK")), 0, drItem("TienCK")) * 100 / (IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan")))
                                        End If

                                    End If

                                End If
                                drItem("ThanhTien") = IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan")) - IIf(IsDBNull(drItem("TienCK")), 0, drItem("TienCK"))
                            End If
                        End If

                    ElseIf arrDrItem.Length > 0 Then
                        ' Adds the typed quantity to the matched row and reapplies the STCK rule,
                        ' keeping either CK or TienCK fixed as stored.
                        RowItem = dtItem.Rows.IndexOf(arrDrItem(0))
                        drItem = dtItem.Rows(RowItem)
                        drItem("SoLuong") += CDbl(txtQty.aaText)
                        drItem("TienHang") = drItem("SoLuong") * drItem("GiaBan")
                        If drItem("STCK") = False Then
                            drItem("TienCK") = drItem("TienHang") * drItem("CK") / 100
                        Else
                            drItem("CK") = drItem("TienCK") * 100 / drItem("TienHang")
                        End If
                        drItem("ThanhTien") = drItem("TienHang") - drItem("TienCK")
                    End If
                End If
            End If

            ' After any accepted change, totals are recomputed first and then the invoice is saved
            ' temporarily, so the saved values include this entry.
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(True)

            ' When both line tables are empty and chkTinhGio is unchecked, the invoice is deleted
            ' by ID1 and the form is returned to a blank state. With chkTinhGio checked, an empty
            ' invoice is kept.
            If dtItem.Rows.Count = 0 And dtReturnItem.Rows.Count = 0 And chkTinhGio.Checked = False Then
                DeleteHoaDonBan(txtID1.aaText)
                dtInfo.Rows.Clear()
                dtItem.Rows.Clear()

                'Xử lý bảng ghi nhận trả hàng
                'dtReturnItem For item Return
                dtReturnInfo.Rows.Clear()
                dtReturnItem.Rows.Clear()

                ' The grids are rebound to the emptied tables and reformatted.
                gItem.DataSource = dtItem
                FormatGrid_Item()

                gReturn.DataSource = dtReturnItem
                FormatGrid_Return()

                ' A fresh empty dtInfo row is added before RefreshDataControl, so the form again
                ' has one header row to show.
                drInfo = dtInfo.NewRow
                dtInfo.Rows.Add(drInfo)
                RefreshDataControl()

                Label6.Text = "BÀN - KHU VỰC"
                ' The header label is reset and SetColorTable is called for the current table
                ' position with -1.
                SetColorTable(iTableRow, iTableCol, -1)
            End If

            ' When flagChonBanNhanh is set, the refresh link handler runs once, with no sender or
            ' arguments, and the flag is cleared.
            If flagChonBanNhanh = True Then
                LnkRefresh_LinkClicked(Nothing, Nothing)
                flagChonBanNhanh = False
            End If
        Catch ex As Exception
            ' Any exception, including a failed number conversion, ends the method with an error
            ' message. Table changes made before the failure stay in memory and are not undone.
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub


End Class
