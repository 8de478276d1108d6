' Handles a right-button double-click on a line of the item grid by taking one unit off that dish.
' For a status-0 line it reduces or removes the line in dtItem, the table bound to gItem. For a
' status-1 or status-2 line whose return control is enabled, it moves the quantity into the return
' tables dtReturn_Item and dtReturn_Info. The clicked row's code, name, price and status are first
' copied into form fields, and a fractional quantity diverts to the pnlSoLuongTra panel before
' anything changes. Afterwards TinhTien recalculates totals, SaveInvoiceTemp and
' AfterToSave_InvoiceTemp run with a code telling what changed, and an invoice left with no items,
' no returns and no time charge is deleted and the form reset.
Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

    Private Sub gItem_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gItem.MouseDoubleClick
        Try
            ' Only the right mouse button acts; a double-click with any other button does nothing.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Grid row 0 is never acted on.
                If gItem.Row > 0 Then

                    Dim DishID As String
                    DishID = gItem.Item(gItem.Row, "MaHang")
                    ' The clicked line's dish code is kept in a form field so it outlasts this
                    ' handler; name, price, status and grid row are kept the same way below.
                    DishID_TraMon = DishID

                    Dim DishName As String
                    DishName = gItem.Item(gItem.Row, "TenHang")
                    DishName_TraMon = DishName

                    Dim Price As Double
                    ' A null price becomes 0, and the loops below read null prices the same way,
                    ' so a null-price line matches a price of 0.
                    Price = IIf(IsDBNull(gItem.Item(gItem.Row, "GiaBan")) = True, 0, gItem.Item(gItem.Row, "GiaBan"))
                    Price_TraMon = Price

                    Dim Status As String
                    Status = gItem.Item(gItem.Row, "TrangThai")
                    Status_TraMon = Status

                    ' Row_TraMon is the grid row; the return case below pairs grid row n with
                    ' dtItem index n - 1.
                    Row_TraMon = gItem.Row

                    ' SLDamua records which return case hit (1 = one unit taken off a larger line,
                    ' 2 = whole line moved); iCheck becomes the code for AfterToSave_InvoiceTemp
                    ' (1 = new return line added, 2 = a dtItem row deleted, 0 otherwise).
                    Dim SLDamua As Integer = 0
                    Dim iCheck As Integer = 0
                    Dim drMaHang As DataRow = Nothing

                    Dim SoLuongMua As Double = 0
                    SoLuongMua = gItem.Item(gItem.Row, "SoLuong")
                    ' The quantity is split on "." to detect a fractional part: 1.5 gives
                    ' {"1","5"}, and since 5 > 0 the return-quantity panel is shown and the
                    ' handler exits before any table changes; a whole number such as 3 gives only
                    ' one part.
                    Dim arrSoluong As String() = SoLuongMua.ToString().Split(".")
                    If arrSoluong.Length > 1 And btnChoTraMon.Enabled Then
                        If arrSoluong(1) > 0 Then
                            pnlSoLuongTra.Visible = True
                            txtSoLuongTra.Focus()
                            Exit Sub
                        End If
                    Else
                        ' Reached for whole quantities, or for fractional ones when btnChoTraMon
                        ' is disabled; both then go on to the one-unit logic below.
                        pnlSoLuongTra.Visible = False
                    End If

                    ' Each dtItem row is tested against two cases in turn, and whichever case acts
                    ' also ends the loop.
                    For i As Integer = 0 To dtItem.Rows.Count - 1
                        ' Status-0 case: the first row with the same dish, price and status 0 is
                        ' used, whichever row was clicked, and the clicked status must itself be
                        ' 0.
                        If dtItem.Rows(i).Item("MaHang") = DishID And _
                            IIf(IsDBNull(dtItem.Rows(i).Item("GiaBan")) = True, 0, dtItem.Rows(i).Item("GiaBan")) = Price And _
                            dtItem.Rows(i).Item("TrangThai") = 0 And Status = dtItem.Rows(i).Item("TrangThai") Then
                            If dtItem.Rows(i).Item("SoLuong") > 1 Then

                                ' One unit comes off, then the line amounts are rebuilt: quantity
                                ' 3 at price 50000 with CK 10 becomes 2, TienHang 100000, TienCK
                                ' 10000, ThanhTien 90000.
                                dtItem.Rows(i).Item("SoLuong") = dtItem.Rows(i).Item("SoLuong") - 1

                                Dim aaTienHang As Double = dtItem.Rows(i).Item("SoLuong") * _
                                        IIf(IsDBNull(dtItem.Rows(i).Item("GiaBan")) = True, 0, dtItem.Rows(i).Item("GiaBan"))
                                Dim aaTienCK As Double = (aaTienHang * dtItem.Rows(i).Item("CK")) / 100
                                dtItem.Rows(i).Item("TienHang") = aaTienHang

                                dtItem.Rows(i).Item("TienCK") = aaTienCK
                                dtItem.Rows(i).Item("ThanhTien") = aaTienHang - aaTienCK

                                ' TinhTien recomputes the invoice totals after the change, using
                                ' the two service checkboxes.
                                Call TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)

                                Exit For

                            ElseIf dtItem.Rows(i).Item("SoLuong") <= 1 Then
                                ' A quantity of 1 or less removes the line instead of leaving 0;
                                ' iCheck 2 marks that a row was deleted.
                                dtItem.Rows(i).Delete()
                                Call TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                                iCheck = 2

                                Exit For
                            End If
                        End If
                        ' SL_Tra is the quantity moved into the return table for this row.
                        Dim SL_Tra As Double = 0
                        ' Return case: same dish and price, status 1 with LnkTraMonInCheBien
                        ' enabled or status 2 with btnChoTraMon enabled, and only the exact
                        ' clicked row.
                        If dtItem.Rows(i).Item("MaHang") = DishID And _
                            IIf(IsDBNull(dtItem.Rows(i).Item("GiaBan")) = True, 0, dtItem.Rows(i).Item("GiaBan")) = Price And _
                            ((dtItem.Rows(i).Item("TrangThai") = 1 And LnkTraMonInCheBien.Enabled = True) Or (dtItem.Rows(i).Item("TrangThai") = 2 And btnChoTraMon.Enabled = True)) And _
                            Status = dtItem.Rows(i).Item("TrangThai") And i = (Row_TraMon - 1) Then
                            ' With more than one unit, one unit moves to returns and the source
                            ' line keeps the rest, its amounts rebuilt as in the status-0 case.
                            If dtItem.Rows(i).Item("SoLuong") > 1 Then
                                dtItem.Rows(i).Item("SoLuong") = dtItem.Rows(i).Item("SoLuong") - 1
                                SL_Tra = 1

                                Dim aaTienHang As Double = dtItem.Rows(i).Item("SoLuong") * _
                                IIf(IsDBNull(dtItem.Rows(i).Item("GiaBan")) = True, 0, dtItem.Rows(i).Item("GiaBan"))

                                Dim aaTienCK As Double = (aaTienHang * dtItem.Rows(i).Item("CK")) / 100
                                dtItem.Rows(i).Item("TienHang") = aaTienHang

                                dtItem.Rows(i).Item("TienCK") = aaTienCK
                                dtItem.Rows(i).Item("ThanhTien") = aaTienHang - aaTienCK

                                drMaHang = dtItem.Rows(i)
                                SLDamua = 1

                            ElseIf dtItem.Rows(i).Item("SoLuong") <= 1 Then
                                ' With one unit or less, the whole remaining quantity, possibly
                                ' fractional, moves to returns; the source row is deleted only
                                ' further down, because drMaHang is still read for its price and
                                ' status.
                                drMaHang = dtItem.Rows(i)
                                SL_Tra = dtItem.Rows(i).Item("SoLuong")
                                SLDamua = 2
                            End If
                            If SLDamua = 1 Or SLDamua = 2 Then
                                Dim aCheck As Boolean = False
                                ' The return header is created only once, from the current form
                                ' values with zero amounts; its totals are filled in after the
                                ' loop.
                                If dtReturn_Info.Rows.Count = 0 Then
                                    Dim drInfo_Return As DataRow
                                    drInfo_Return = dtReturn_Info.NewRow

                                    drInfo_Return("ID1") = txtID1.aaText
                                    drInfo_Return("ID2") = txtID2.aaText
                                    drInfo_Return("NgayLap") = dtpNgayLap.aaValue
                                    drInfo_Return("NgayHT") = dtpNgayHT.aaValue
                                    drInfo_Return("MaNVLap") = cboMaNVLap.aaValueCode
                                    drInfo_Return("NVPVu") = cboNVPVu.aaValueCode
                                    drInfo_Return("NVchonMon") = cboNVChonMon.aaValueCode
                                    drInfo_Return("MaKH") = cboMaKH.aaValueCode
                                    drInfo_Return("ThueSuat") = cboThueSuat.aaValueCode
                                    drInfo_Return("ChiPhi") = 0
                                    drInfo_Return("SiLe") = 1
                                    drInfo_Return("TienHang") = 0
                                    drInfo_Return("CK") = 0
                                    drInfo_Return("TienCK") = 0
                                    drInfo_Return("TienThue") = 0
                                    drInfo_Return("PhiPhucVu") = 0
                                    drInfo_Return("TienPhiPhucVu") = 0
                                    drInfo_Return("TamUng") = 0
                                    drInfo_Return("TongTien") = 0
                                    drInfo_Return("Huy") = 0
                                    drInfo_Return("MaKV") = txtMaKV.aaText
                                    drInfo_Return("MaBan") = txtMaBan.aaText
                                    dtReturn_Info.Rows.Add(drInfo_Return)
                                    ' SetAdded works only on an Unchanged row, so AcceptChanges
                                    ' comes first; the header ends up in the Added state.
                                    dtReturn_Info.AcceptChanges()
                                    dtReturn_Info.Rows(0).SetAdded()
                                End If


                                ' A return line for the same dish and price, not in status 3,
                                ' absorbs the moved quantity: 2 already returned plus 1 at 50000
                                ' gives SoLuong 3 and TienHang = ThanhTien = 150000, with no
                                ' discount; only the first such line is updated.
                                For y As Integer = 0 To dtReturn_Item.Rows.Count - 1
                                    If dtReturn_Item.Rows(y).Item("MaHang") = DishID And _
                                        IIf(IsDBNull(dtReturn_Item.Rows(y).Item("GiaBan")) = True, 0, dtReturn_Item.Rows(y).Item("GiaBan")) = Price And _
                                        dtReturn_Item.Rows(y).Item("TrangThai") <> 3 Then

                                        dtReturn_Item.Rows(y).Item("SoLuong") = dtReturn_Item.Rows(y).Item("SoLuong") + SL_Tra
                                        dtReturn_Item.Rows(y).Item("TienHang") = dtReturn_Item.Rows(y).Item("SoLuong") * _
                                        IIf(IsDBNull(dtReturn_Item.Rows(y).Item("GiaBan")) = True, 0, dtReturn_Item.Rows(y).Item("GiaBan"))
                                        dtReturn_Item.Rows(y).Item("ThanhTien") = dtReturn_Item.Rows(y).Item("SoLuong") * _
                                        IIf(IsDBNull(dtReturn_Item.Rows(y).Item("GiaBan")) = True, 0, dtReturn_Item.Rows(y).Item("GiaBan"))
                                        aCheck = True
                                        Exit For
                                    End If
                                Next

                                ' A new return line takes the price and status of the source row.
                                ' ThanhTien equals the moved quantity times the price.
                                If aCheck = False Then
                                    Dim dr As DataRow = dtReturn_Item.NewRow

                                    ' The new return line is tied to the invoice through the ID1
                                    ' of dtInfo's first row.
                                    dr("ID1") = dtInfo.Rows(0).Item("ID1")
                                    dr("MaHang") = DishID
                                    dr("TenHang") = DishName
                                    dr("SoLuong") = SL_Tra
                                    dr("GiaBan") = IIf(IsDBNull(drMaHang.Item("GiaBan")) = True, 0, drMaHang.Item("GiaBan"))
                                    dr("GiaVon") = 0
                                    dr("GiaTruoc") = 0
                                    dr("KhuyenMai") = 0

                                    dr("TienHang") = dr("SoLuong") * IIf(IsDBNull(dr("GiaBan")) = True, 0, dr("GiaBan"))
                                    dr("CK") = 0
                                    dr("TienCK") = 0

                                    dr("CK2") = 0
                                    dr("TienCK2") = 0

                                    dr("STTien") = 0
                                    dr("STCK") = 0
                                    dr("MaKho") = "KBH"
                                    dr("Huy") = 0
                                    dr("ThanhTien") = dr("TienHang")

                                    dr("GhiChu") = ""
                                    dr("TrangThai") = drMaHang.Item("TrangThai")
                                    dtReturn_Item.Rows.Add(dr)
                                    ' iCheck 1 is set only when a new return line is added, not
                                    ' when an existing line absorbs the quantity.
                                    iCheck = 1
                                End If

                                If SLDamua = 2 Then
                                    ' Whole-line return: the source row is deleted only now, after
                                    ' its price and status were copied, and iCheck 2 overrides 1.
                                    drMaHang.Delete()
                                    Call TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                                    iCheck = 2
                                End If

                                ' The clicked row has been handled, so the loop stops.
                                Exit For
                            End If

                        End If
                    Next
                    ' Header row 0 is refreshed from the form whenever any return line exists,
                    ' which relies on it having been created on this or an earlier click; TienHang
                    ' is the sys_Utility.Sum_Col total of ThanhTien over the return lines, and
                    ' TongTien copies it, so the return total carries no discount, tax or service
                    ' fee.
                    If dtReturn_Item.Rows.Count > 0 Then
                        dtReturn_Info.Rows(0).Item("ID1") = txtID1.aaText
                        dtReturn_Info.Rows(0).Item("ID2") = txtID2.aaText
                        dtReturn_Info.Rows(0).Item("NgayLap") = dtpNgayLap.aaValue
                        dtReturn_Info.Rows(0).Item("NgayHT") = dtpNgayHT.aaValue
                        dtReturn_Info.Rows(0).Item("MaNVLap") = cboMaNVLap.aaValueCode
                        dtReturn_Info.Rows(0).Item("NVPVu") = cboNVPVu.aaValueCode
                        dtReturn_Info.Rows(0).Item("NVchonMon") = cboNVChonMon.aaValueCode
                        dtReturn_Info.Rows(0).Item("MaKH") = cboMaKH.aaValueCode
                        dtReturn_Info.Rows(0).Item("ThueSuat") = cboThueSuat.aaValueCode
                        dtReturn_Info.Rows(0).Item("ChiPhi") = 0
                        dtReturn_Info.Rows(0).Item("SiLe") = 1
                        dtReturn_Info.Rows(0).Item("TienHang") = sys_Utility.sys_Utility.Sum_Col(dtReturn_Item, "ThanhTien")
                        dtReturn_Info.Rows(0).Item("CK") = 0
                        dtReturn_Info.Rows(0).Item("TienCK") = 0
                        dtReturn_Info.Rows(0).Item("TienThue") = 0
                        dtReturn_Info.Rows(0).Item("PhiPhucVu") = 0
                        dtReturn_Info.Rows(0).Item("TienPhiPhucVu") = 0
                        dtReturn_Info.Rows(0).Item("TamUng") = 0
                        dtReturn_Info.Rows(0).Item("TongTien") = dtReturn_Info.Rows(0).Item("TienHang")
                    End If

                    ' Totals are recomputed again and the form's control values copied into drInfo
                    ' before SaveInvoiceTemp(False), so the saved invoice reflects this click.
                    Call TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                    Call GetControlText(drInfo, Me)
                    Call SaveInvoiceTemp(False)
                    ' The code 1, 2 or 0 reflects the last change made: a new return line, a
                    ' deleted source row, or neither.
                    If iCheck = 1 Then
                        Call AfterToSave_InvoiceTemp(1)
                    ElseIf iCheck = 2 Then

                        Call AfterToSave_InvoiceTemp(2)
                    Else
                        Call AfterToSave_InvoiceTemp(0)
                    End If

                    ' With no items, no returns and no time charging, the invoice is deleted;
                    ' Rows.Count still includes rows that Delete only marked as Deleted, so this
                    ' reset happens only when neither table holds such rows either.
                    If dtReturn_Item.Rows.Count = 0 And dtItem.Rows.Count = 0 And chkTinhGio.Checked = False Then
                        ' Cập nhật hủy bàn
                        Call DeleteSaleInvoice(txtID1.aaText)

                        ' The tables are emptied and rebound to both grids, then a blank dtInfo
                        ' row becomes the new drInfo before RefreshControl runs.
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
                        Call RefreshControl(Me)
                        Call SetColorTable(iRow, iCol, -1)
                    End If

                End If
            End If
        Catch ex As Exception

            ' Any failure ends the handler with a message box, and table changes made before the
            ' failure are not rolled back.
            MsgBox("Lỗi." & vbCrLf & ex.Message)
        End Try
    End Sub

End Class
