' Handles dish returns on a sale invoice form: a quantity typed in txtSoLuongTra is taken off an
' item row in dtItem and, for rows with status 1 or 2, carried into the return pair dtReturn_Info
' and dtReturn_Item. btnTraMon_Click relies on DishID_TraMon, Price_TraMon, Status_TraMon,
' Row_TraMon and DishName_TraMon already being set. It then recalculates through TinhTien, saves
' the temporary invoice and passes a result code to AfterToSave_InvoiceTemp. The same form opens
' the bill-split dialog, runs an invoice promotion chosen in sfCTKM through a stored procedure,
' and shows or hides the VIP card panel. The three mouse handlers share kt, pnl_x and pnl_y so the
' return-quantity panel can be dragged.
Imports sys_ConData.sys_ConData
Imports sys_Utility.sys_Utility
Imports System.Data
Imports System.Data.SqlClient


Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

#Region "Event btnTraMon"

    ''' <summary>
    ''' Status 0 rows only lose quantity in place and get no return row. Status 1 rows, and status 2
    ''' rows when btnChoTraMon is enabled, move the quantity into dtReturn_Item, but only for the
    ''' row at position Row_TraMon - 1. Every matching branch ends with Exit For, so at most one
    ''' item row changes per click.
    ''' </summary>
    Private Sub btnTraMon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTraMon.Click
        Try
            '  Trả món tồn tại 3 trường hợp.
            ' 1. món đó chưa trả và chưa thêm vào trả món 
            ' 2. món đó trả nhiều rồi và chưa thêm vào trả món
            ' 3.món đó trả nhiều hoặc ít rồi và đã có trong trả món.
            Dim dr As DataRow
            ' iResult goes to AfterToSave_InvoiceTemp: 0 when no branch matched, 1 when a new
            ' return row is added, 2 when an item row is deleted or the status 1/2 branch
            ' completes. typeCol records which quantity case of the status 1/2 branch ran.
            Dim iResult, typeCol As Integer
            iResult = 0 : typeCol = 0
            '----- check is checkTratra.
            '1- check trùng món ăn đã có trong phần trả món.
            '2-  Khi trả hết số lượng thật của món ăn đó thì ko cho trả.
            If txtSoLuongTra.aaText <= 0 Then Exit Sub
            Dim InvenQuantity As Double = 0
            Dim check_true As Boolean = False '--> check xem đã bị trừ SL ở dtItem hay chưa
            Dim i As Integer
            For i = 0 To dtItem.Rows.Count - 1
                ' check_true is reset for each row. It becomes True once this handler has already
                ' subtracted the return quantity from the item row, so the return-table steps
                ' below do not subtract it a second time.
                check_true = False
                '------ Make checkReturn
                'Nếu món ăn cần trả này đã có rồi
                '-Trường hợp món ăn giá nhiều khác nhau cần phân biệt
                If dtItem.Rows(i)("MaHang") = DishID_TraMon And IIf(IsDBNull(dtItem.Rows(i)("GiaBan")), 0, dtItem.Rows(i)("GiaBan")) = Price_TraMon And dtItem.Rows(i)("TrangThai") = 0 And Status_TraMon = dtItem.Rows(i)("TrangThai") Then
                    '------>Trường hợp SL ở phần Item nhiều hơn 2

                    If dtItem.Rows(i)("SoLuong") > 1 Or dtItem.Rows(i)("SoLuong") < 1 Then
                        ' The test "> 1 Or < 1" also catches fractional quantities such as 0.5.
                        ' Example: SoLuong 3, return 1, GiaBan 50000, CK 10 gives SoLuong 2,
                        ' TienHang 100000, TienCK 10000 and ThanhTien 90000.
                        dtItem.Rows(i)("SoLuong") = dtItem.Rows(i)("SoLuong") - txtSoLuongTra.aaText
                        check_true = True

                        Dim TienHang_itm As Double = dtItem.Rows(i)("SoLuong") * IIf(IsDBNull(dtItem.Rows(i)("GiaBan")), 0, dtItem.Rows(i)("GiaBan"))
                        Dim TienCK_itm As Double = (TienHang_itm * dtItem.Rows(i)("CK")) / 100
                        dtItem.Rows(i)("TienHang") = TienHang_itm
                        dtItem.Rows(i)("TienCK") = TienCK_itm
                        dtItem.Rows(i)("ThanhTien") = TienHang_itm - TienCK_itm

                        ' A return larger than the remaining quantity leaves zero or a negative
                        ' value, for example 0.5 - 1 = -0.5, and the row is deleted.
                        If Double.Parse(dtItem.Rows(i)("SoLuong")) <= 0 Then
                            dtItem.Rows(i).Delete()
                            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                        End If
                        TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                        Exit For

                        '------>trường hợp SL ở phần Item =1
                    ElseIf dtItem.Rows(i)("SoLuong") = 1 Then
                        ' At quantity exactly 1 the whole row is deleted, whatever return quantity
                        ' was entered, and no return row is created for status 0.
                        dtItem.Rows(i).Delete()
                        TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                        iResult = 2
                        Exit For
                    End If
                End If

                'mode 2 and mode3
                '--- Set value
                Dim trangthai As Double = 0
                'Nếu món cần trả đã có cả trong mode1 và mode3
                '-Trường hợp món ăn giá nhiều khác nhau cần phân biệt
                '-Trường hợp trả từng món nhỏ của nhiều món to.

                If dtItem.Rows(i)("MaHang") = DishID_TraMon And IIf(IsDBNull(dtItem.Rows(i)("GiaBan")), 0, dtItem.Rows(i)("GiaBan")) = Price_TraMon And ((dtItem.Rows(i)("TrangThai") = 1 Or (dtItem.Rows(i)("TrangThai") = 2 And btnChoTraMon.Enabled = True)) And (Status_TraMon = dtItem.Rows(i)("TrangThai")) And i = Row_TraMon - 1) Then

                    ' The status 1/2 branch is reached only when dish, price and status match and
                    ' i equals Row_TraMon - 1. Among duplicate rows of the same dish and price,
                    ' only the selected one is touched. Above 1, the quantity is reduced here and
                    ' TienHang is refreshed further down.
                    If dtItem.Rows(i)("SoLuong") > 1 Then
                        dtItem.Rows(i)("SoLuong") = dtItem.Rows(i)("SoLuong") - txtSoLuongTra.aaText
                        check_true = True
                        trangthai = Math.Abs(CDbl(txtSoLuongTra.aaText))
                        Dim TienHang_itm As Double = dtItem.Rows(i)("SoLuong") * IIf(IsDBNull(dtItem.Rows(i)("GiaBan")), 0, dtItem.Rows(i)("GiaBan"))
                        Dim TienCK_itm As Double = (TienHang_itm * dtItem.Rows(i)("CK")) / 100
                        dtItem.Rows(i)("TienCK") = TienCK_itm
                        dtItem.Rows(i)("ThanhTien") = TienHang_itm - TienCK_itm
                        dr = dtItem.Rows(i)
                        typeCol = 1

                    ElseIf dtItem.Rows(i)("SoLuong") <= 1 Then
                        ' At 1 or below, the quantity is not reduced here and check_true stays
                        ' False, so the return-table step below does the subtraction. TienCK
                        ' computed here uses the old quantity and is recomputed afterwards.
                        dr = dtItem.Rows(i)
                        trangthai = Math.Abs(CDbl(txtSoLuongTra.aaText))
                        Dim TienHang_itm As Double = dtItem.Rows(i)("SoLuong") * IIf(IsDBNull(dtItem.Rows(i)("GiaBan")), 0, dtItem.Rows(i)("GiaBan"))
                        Dim TienCK_itm As Double = (TienHang_itm * dtItem.Rows(i)("CK")) / 100
                        dtItem.Rows(i)("TienCK") = TienCK_itm
                        dtItem.Rows(i)("ThanhTien") = TienHang_itm - TienCK_itm

                        typeCol = 2
                    End If

                    '- Add or update mode2 row
                    '-Kiem tra user tra mon nay da ( so luong > 1) thi cat lam 2
                    If typeCol = 1 Or typeCol = 2 Then
                        Dim is_TraMon As Boolean = False

                        ' The header row is created only once. AcceptChanges followed by SetAdded
                        ' leaves it in the Added state, and its totals are rewritten below
                        ' whenever return items exist.
                        If dtReturn_Info.Rows.Count = 0 Then
                            Dim drInfo2 As DataRow
                            drInfo2 = dtReturn_Info.NewRow
                            drInfo2("ID1") = txtID1.aaText
                            drInfo2("ID2") = txtID2.aaText
                            drInfo2("NgayLap") = dtpNgayLap.aaValue
                            drInfo2("NgayHT") = dtpNgayHT.aaValue
                            drInfo2("MaNVLap") = cboMaNVLap.aaValueCode
                            drInfo2("NVPVu") = cboNVPVu.aaValueCode
                            drInfo2("NVchonMon") = cboNVChonMon.aaValueCode
                            drInfo2("MaKH") = cboMaKH.aaValueCode
                            drInfo2("ThueSuat") = cboThueSuat.aaValueCode
                            drInfo2("ChiPhi") = 0
                            drInfo2("SiLe") = 1
                            drInfo2("TienHang") = 0
                            drInfo2("CK") = 0
                            drInfo2("TienCK") = 0
                            drInfo2("TienThue") = 0
                            drInfo2("PhiPhucVu") = 0
                            drInfo2("TienPhiPhucVu") = 0
                            drInfo2("TamUng") = 0
                            drInfo2("TongTien") = 0
                            drInfo2("Huy") = 0
                            drInfo2("MaKV") = txtMaKV.aaText
                            drInfo2("MaBan") = txtMaBan.aaText

                            dtReturn_Info.Rows.Add(drInfo2)
                            dtReturn_Info.AcceptChanges()
                            dtReturn_Info.Rows(0).SetAdded()

                        End If


                        ' A return row with the same dish and price and a TrangThai other than 3
                        ' is reused. Example: 2 already returned plus 1 more gives 3, and TienHang
                        ' and ThanhTien both become 3 * GiaBan because return rows carry no
                        ' discount.
                        For row As Integer = 0 To dtReturn_Item.Rows.Count - 1
                            If dtReturn_Item.Rows(row)("MaHang") = DishID_TraMon And IIf(IsDBNull(dtReturn_Item.Rows(row)("GiaBan")), 0, dtReturn_Item.Rows(row)("GiaBan")) = Price_TraMon And dtReturn_Item.Rows(row)("TrangThai") <> 3 Then 'Neu dong nay duoc nhap truoc do.

                                dtReturn_Item.Rows(row)("SoLuong") += Math.Abs(CDbl(txtSoLuongTra.aaText))

                                ' The item row is reduced only if an earlier step has not already
                                ' done it.
                                If Not check_true Then
                                    dtItem.Rows(i)("SoLuong") = dtItem.Rows(i)("SoLuong") - txtSoLuongTra.aaText
                                End If

                                dtReturn_Item.Rows(row)("TienHang") = dtReturn_Item.Rows(row)("SoLuong") * IIf(IsDBNull(dtReturn_Item.Rows(row)("GiaBan")), 0, dtReturn_Item.Rows(row)("GiaBan"))
                                dtReturn_Item.Rows(row)("ThanhTien") = dtReturn_Item.Rows(row)("SoLuong") * IIf(IsDBNull(dtReturn_Item.Rows(row)("GiaBan")), 0, dtReturn_Item.Rows(row)("GiaBan"))
                                is_TraMon = True
                                Exit For
                            End If
                        Next row

                        If Not is_TraMon Then
                            ' A new return row copies GiaBan and TrangThai from the matched item
                            ' row dr. It sets every discount and cost field to zero and MaKho to
                            ' "KBH", so ThanhTien equals TienHang.
                            Dim drE As DataRow = dtReturn_Item.NewRow
                            drE("ID1") = txtID1.aaText
                            drE("MaHang") = DishID_TraMon
                            drE("TenHang") = DishName_TraMon
                            drE("SoLuong") = Math.Abs(CDbl(txtSoLuongTra.aaText))
                            If Not check_true Then
                                dtItem.Rows(i)("SoLuong") = dtItem.Rows(i)("SoLuong") - txtSoLuongTra.aaText
                            End If
                            drE("GiaBan") = dr("GiaBan")
                            drE("GiaVon") = 0
                            drE("GiaTruoc") = 0
                            drE("KhuyenMai") = 0
                            drE("TienHang") = drE("SoLuong") * IIf(IsDBNull(drE("GiaBan")), 0, drE("GiaBan"))
                            drE("CK") = 0
                            drE("TienCK") = 0
                            drE("CK2") = 0
                            drE("TienCK2") = 0
                            drE("STTien") = 0
                            drE("STCK") = 0
                            drE("MaKho") = "KBH"
                            drE("Huy") = 0
                            drE("ThanhTien") = IIf(IsDBNull(dr("GiaBan")), 0, dr("GiaBan")) * drE("SoLuong")
                            drE("GhiChu") = ""
                            drE("TrangThai") = dr("TrangThai")

                            dtReturn_Item.Rows.Add(drE)
                            iResult = 1
                        End If
                        '-Cat va update phần item
                        If typeCol = 2 Or typeCol = 1 Then
                            ' Item totals are rebuilt after the subtraction. A row whose quantity
                            ' reaches zero or below is deleted; for example, returning 1 of 1
                            ' gives 0 and the row is removed.
                            Dim TienHang_itm As Double = dtItem.Rows(i)("SoLuong") * IIf(IsDBNull(dtItem.Rows(i)("GiaBan")), 0, dtItem.Rows(i)("GiaBan"))
                            Dim TienCK_itm As Double = (TienHang_itm * dtItem.Rows(i)("CK")) / 100
                            dtItem.Rows(i)("TienHang") = TienHang_itm
                            dtItem.Rows(i)("TienCK") = TienCK_itm
                            dtItem.Rows(i)("ThanhTien") = TienHang_itm - TienCK_itm
                            If dr("SoLuong") <= 0 Then dr.Delete()
                            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                            iResult = 2
                        End If
                        Exit For
                    End If

                End If
            Next

            ' Whenever return items exist, header row 0 is refreshed from the form controls.
            ' TienHang and TongTien both become the sum of ThanhTien over dtReturn_Item via
            ' Sum_Col, and every other money field is zeroed.
            If dtReturn_Item.Rows.Count > 0 Then
                dtReturn_Info.Rows(0)("ID1") = txtID1.aaText
                dtReturn_Info.Rows(0)("ID2") = txtID2.aaText
                dtReturn_Info.Rows(0)("NgayLap") = dtpNgayLap.aaValue
                dtReturn_Info.Rows(0)("NgayHT") = dtpNgayHT.aaValue
                dtReturn_Info.Rows(0)("MaNVLap") = cboMaNVLap.aaValueCode
                dtReturn_Info.Rows(0)("NVPVu") = cboNVPVu.aaValueCode
                dtReturn_Info.Rows(0)("NVchonMon") = cboNVChonMon.aaValueCode
                dtReturn_Info.Rows(0)("MaKH") = cboMaKH.aaValueCode
                dtReturn_Info.Rows(0)("ThueSuat") = cboThueSuat.aaValueCode
                dtReturn_Info.Rows(0)("ChiPhi") = 0
                dtReturn_Info.Rows(0)("SiLe") = 1
                dtReturn_Info.Rows(0)("TienHang") = Sum_Col(dtReturn_Item, "ThanhTien")
                dtReturn_Info.Rows(0)("CK") = 0
                dtReturn_Info.Rows(0)("TienCK") = 0
                dtReturn_Info.Rows(0)("TienThue") = 0
                dtReturn_Info.Rows(0)("PhiPhucVu") = 0
                dtReturn_Info.Rows(0)("TienPhiPhucVu") = 0
                dtReturn_Info.Rows(0)("TamUng") = 0
                dtReturn_Info.Rows(0)("TongTien") = dtReturn_Info.Rows(0)("TienHang")
            End If

            '----- End work.
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            ' The steps run in this order: recalculate totals, copy control values into drInfo,
            ' save the temporary invoice, then let AfterToSave_InvoiceTemp act on iResult.
            GetControlText(drInfo, Me)
            SaveInvoiceTemp(False)

            If iResult = 1 Then
                AfterToSave_InvoiceTemp(1)
            ElseIf iResult = 2 Then
                AfterToSave_InvoiceTemp(2)
            Else
                AfterToSave_InvoiceTemp(0)
            End If
            '----- AttachTable. 
            'Xu ly truong hop huy het cac mon an cua hoa don, va ko huy gio co gio
            If dtReturn_Item.Rows.Count = 0 And dtItem.Rows.Count = 0 And chkTinhGio.Checked = False Then
                ' This runs only when both item tables are empty and hourly charging is unchecked.
                ' The invoice is deleted, all four tables are cleared and the grids rebound. A
                ' blank dtInfo row is added for the controls to bind to, and the table colour is
                ' reset with 1 - 2, which is -1.
                MdBanHang.DeleteSaleInvoice(txtID1.aaText)

                dtInfo.Rows.Clear()
                dtItem.Rows.Clear()
                dtReturn_Info.Rows.Clear()
                dtReturn_Item.Rows.Clear()

                gItem.DataSource = dtItem
                FormatGrid_Item()
                gReturn.DataSource = dtReturn_Item
                FormatGrid_Return()

                drInfo = dtInfo.NewRow
                dtInfo.Rows.Add(drInfo)

                RefreshControl(Me)
                SetColorTable(iRow, iCol, 1 - 2)
            End If

            '----- Finish..
            txtSoLuongTra.aaText = 0
            ' The return panel is reset, and the dish entry fields return to a quantity of 1 ready
            ' for the next dish.
            pnlSoLuongTra.Visible = False
            txtDishID.aaText = "" : txtDishID.aaValueCode = ""
            txtDishID.aaValueName = "" : txtQty.aaText = 1

            ' aaAcceptNextControl is turned off around Focus and turned back on afterwards.
            txtDishID.aaAcceptNextControl = False
            txtDishID.Focus() : txtDishID.aaAcceptNextControl = True

        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    'Đóng Panel trả món
    Private Sub LinkLabel7_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel7.LinkClicked
        ' The panel is only hidden; no table or total is changed.
        pnlSoLuongTra.Visible = False
    End Sub

    'Di chuyển Panel số lượng trả món
    Private Sub pnlSoLuongTra_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSoLuongTra.MouseDown
        ' The pointer position inside the panel is stored, and kt marks a drag in progress until
        ' MouseUp clears it.
        kt = True
        pnl_y = e.Y
        pnl_x = e.X
    End Sub

    Private Sub pnlSoLuongTra_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSoLuongTra.MouseMove
        ' Both positions are in panel coordinates, so moving the panel by their difference keeps
        ' the grabbed point under the pointer. Example: grabbed at X 10 and moved to X 25 shifts
        ' Left by 15.
        If kt Then
            sender.Top += (e.Y - pnl_y)
            sender.Left += (e.X - pnl_x)
        End If

    End Sub

    Private Sub pnlSoLuongTra_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSoLuongTra.MouseUp
        kt = False
    End Sub
#End Region


    'Tách bill
    Private Sub LnkTachBill_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkTachBill.LinkClicked
        Try
            ' Nothing is opened when there is no header row or no item to split.
            If dtInfo.Rows.Count = 0 OrElse dtItem.Rows.Count = 0 Then
                Exit Sub
            End If

            ' The dialog gets the invoice IDs, area and table, plus MdBanHang's obj, strUser and
            ' lg. It is shown modally and disposed as soon as it closes.
            aaReloadChungTu = New S04F_TachBill02(txtID1.aaText, txtID2.aaText, txtMaKV.aaText, txtMaBan.aaText, MdBanHang.obj, MdBanHang.strUser, MdBanHang.lg)
            aaReloadChungTu.ShowDialog()
            aaReloadChungTu.Dispose()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    'Chương trình khuyến mại

    Private Sub btnKMai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKMai.Click
        Try
            ' If any item has TrangThai 2, applying a promotion requires LnkSuaCKSauKhiInHD to be
            ' enabled. The message says the user lacks the right to discount after the invoice is
            ' printed.
            If dtItem.Select("TrangThai = 2").Length > 0 Then
                If LnkSuaCKSauKhiInHD.Enabled = False Then
                    MessageBox.Show("User đăng nhập không đủ quyền " & vbCrLf & "  để chiết khấu sau khi bàn đã in hóa đơn.", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If

            If dtCTKM.Rows.Count = 0 Then
                MessageBox.Show("Rất tiếc, không có chương trình khuyến mãi trong thời điểm hiện tại.", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If dtCTKM.Rows.Count >= 1 Then
                ' Captions and widths are pipe-separated lists of eight entries each, in the same
                ' order. When exactly one program exists, its ID1 is passed in place of the empty
                ' string.
                sfCTKM.A_LoadInfo(dtCTKM, "Ưu tiên|ID1|Mã KM|Tên KM|Ngày BD|Đến hết ngày|Loại KM|Tên loại KM", "70|0|100|150|100|100|0|250", "CHON CHUONG TRINH KHUYEN MAI", IIf(dtCTKM.Rows.Count = 1, dtCTKM.Rows(0)("ID1"), ""), "ID1|ID2|TenKM|TenLoaiKM", "dd/MM/yyyy", "#,##0.##")
                sfCTKM.ShowDialog()
            End If

            txtDishID.Focus()

        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

    End Sub

    Private Sub sfCTKM_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sfCTKM.aaItemSelected
        Try
            If dr("LoaiKMai") = "KMHoaDon" Then
                ' Only the KMHoaDon type is acted on here. The procedure receives the promotion
                ' ID1 and the goods total, with thousands separators removed first, so "1,250,000"
                ' is sent as 1250000.
                MdBanHang.obj.Add_NewCommand("S07S_TinhChietKhauHoaDon", cmdType.proc)
                MdBanHang.obj.Add_MyParametersCommand("@MaKM", SqlDbType.NVarChar, dr("ID1"))
                MdBanHang.obj.Add_MyParametersCommand("@SoTien", SqlDbType.Float, Format(CDbl(txtTienHang.aaText.Replace(",", "")), ""))
                Dim dt As DataTable = MdBanHang.obj.ExecCommand_ReturnTable(MdBanHang.obj.Get_NewCommand)
                ' The result is applied only when the procedure returns exactly one row. STCK
                ' False means CK is a percentage, and True means TienCK is a fixed amount.
                ' chkSTTien is set to match, and the matching handler (percent or amount) is run
                ' directly to apply the new value.
                If dt.Rows.Count = 1 Then
                    If dt.Rows(0)("STCK") = False Then
                        txtCK.aaText = dt.Rows(0)("CK")
                        chkSTTien.Checked = False
                        txtDiscount_Leave(Nothing, Nothing)
                    ElseIf dt.Rows(0)("STCK") = True Then
                        txtTienCK.aaText = dt.Rows(0)("TienCK")
                        chkSTTien.Checked = True
                        txtDiscAmount_Leave(Nothing, Nothing)
                    End If
                End If
            ElseIf dr("LoaiKMai") = "KMMaHang" Then

            ElseIf dr("LoaiKMai") = "KMTangHang" Then

            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnTheVip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTheVip.Click
        ' When both saved coordinates are 0, the panel is centred. Example: form width 800 and
        ' panel width 300 give a left edge of 250.
        If TheVip_x = 0 And TheVip_y = 0 Then
            panTheVip.Location = New Point(Me.Width / 2 - panTheVip.Width / 2, Me.Height / 2 - panTheVip.Height / 2)
        Else
            panTheVip.Top = TheVip_y
            panTheVip.Left = TheVip_x
        End If
        panTheVip.BringToFront()
        ' Each click toggles the panel. Focus moves to the first card field when the panel is
        ' shown and back to the dish field when it is hidden.
        panTheVip.Visible = Not panTheVip.Visible
        If panTheVip.Visible = True Then
            txtMaTheVip1.Focus()
        ElseIf panTheVip.Visible = False Then
            txtDishID.Focus()

        End If
    End Sub

End Class
