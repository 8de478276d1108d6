' Handles dish entry on a sales invoice. Pressing Enter in the quantity box does one of three
' things: it adds the quantity to a matching line of dtItem, it starts a new line, or it sends a
' negative quantity to the dish-return handler, btnTraMon_Click. If no invoice is open, a free
' table can be chosen automatically first. After each change, TinhTien recomputes the totals,
' GetControlText copies the control values into drInfo, and the invoice is saved as temporary. An
' invoice left with no lines and no returns is deleted and the form is reset. The key-up handler
' on the quantity box then clears the entry boxes for the next dish.
Imports System.Data.SqlClient
Imports Excel = Microsoft.Office.Interop.Excel
Imports sys_ConData.SysData
Imports sys_Utility.Utility
Imports sg_Sercurity.Sercurity
Imports sys_COUNTER.COUNTER
Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

#Region "Các biến sử dụng trong form"
#End Region

    ''' <summary>
    ''' Chooses the first table in GetListKhuVuc_Ban that has no row in GetList_BanDaDat, fills the
    ''' area and table boxes, and takes new invoice numbers. It sets f_CT so that the caller later
    ''' writes the IDs and advances the counter. If every table is listed as booked, the code, area
    ''' and name stay empty strings.
    ''' </summary>
    Private Sub ChonBanMacDinhTheoHeThong()
        Try
            Dim dt As DataTable = MdBanHang.GetList_BanDaDat
            Dim maban As String = ""
            Dim makv As String = ""
            Dim tenkv As String = ""

            Dim dtKV As DataTable = MdBanHang.GetListKhuVuc_Ban
            For Each dr1 As DataRow In dtKV.Rows
                ' A table counts as free when the booked list has no row with its MaBan.
                If dt.Select("MaBan = '" & dr1("MaBan") & "'").Length = 0 Then
                    maban = dr1("MaBan")
                    makv = dr1("MaKV")
                    tenkv = dr1("TenKV")
                    Exit For
                End If
            Next
            'Chon ban trong dau tien
            txtMaKV.aaText = makv
            txtMaBan.aaText = maban
            txtAreaName.aaText = tenkv
            aaGetMaDVCS()
            aaGetCounter()
            dtInfo.Rows(0).Item("ID1") = txtID1.aaText
            dtInfo.Rows(0).Item("ID2") = txtID2.aaText
            f_CT = True
            'Cac thong tin de Lay neu khong co ban duoc chon
            dtInfo.Rows.Clear()
            drInfo = dtInfo.NewRow
            dtInfo.Rows.Add(drInfo)
            dtItem.Rows.Clear()
            dtReturn_Info.Rows.Clear()
            dtReturn_Item.Rows.Clear()
            ' Defaults for the new invoice are walk-in customer, the logged-in staff member,
            ' payment type "TM" and one guest.
            cboMaKH.aaValueCode = "KhachLe"
            cboMaNVLap.aaValueCode = MdBanHang.strNVDangNhap
            cboLoaiThanhToan.aaValueCode = "TM"
            txtSoKhachHang.aaText = 1
            ' The question about timing is asked only when both settings equal 1. Answering Yes
            ' starts timing at the current date, hour and minute, then recomputes and saves the
            ' temporary invoice at once.
            If MdBanHang.TinhGioKhiChonBan = 1 And MdBanHang.isTinhTienGio = 1 Then
                If MessageBox.Show("Bạn có muốn tính giờ cho bàn vừa chọn?", "Thong Bao", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                    chkTinhGio.Checked = True
                    chkTinhGio.Enabled = LnkChoXoaTienGio.Enabled
                    dtpNgayVao.aaValue = Now
                    txtGioVao.aaText = Now.Hour
                    txtPhutVao.aaText = Now.Minute
                    lblNgayGioVao.Text = "Ngày giờ vào: " & Format(dtpNgayVao.aaValue, "dd/MM/yyyy") & "   " & txtGioVao.aaText & ":" & txtPhutVao.aaText
                    TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                    GetControlText(drInfo, Me)
                    SaveInvoiceTemp(False)
                    AfterToSave_InvoiceTemp(0)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The order of steps is: make sure an invoice exists, check the dish and quantity, treat a
    ''' negative quantity as a return, then merge or add a line, recompute, save, and refresh the
    ''' table view.
    ''' </summary>
    Private Sub txtQty_aaKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty.aaKeyDown
        Try
            'Lưu ý: với case phục vụ tại bàn thì kiểm tra bàn countinue
            Dim flagMaBan As Boolean = False
            ' flagMaBan records that a table was chosen automatically, so the table view is
            ' refreshed at the end.
            If e.KeyCode = Keys.Enter Then
                'Kiểm tra số bàn
                If txtID1.aaText = "" Then
                    If MdBanHang.ChonBanMacDinh = 1 Then
                        flagMaBan = True
                        ChonBanMacDinhTheoHeThong()
                    Else
                        MsgBox("Bạn chưa chọn bàn, nhấp chuột vào bàn để chọn!")
                        Exit Sub
                    End If
                End If
                ' The dish code must exist in dtDish. A zero quantity is ignored without any
                ' message.
                If txtDishID.aaText.Trim.Length = 0 Then Exit Sub
                Dim dr() As DataRow = dtDish.Select("MaHang='" & txtDishID.aaValueCode & "'")
                If dr.Length = 0 Then Exit Sub
                Dim StatusRow As Boolean = True
                If txtQty.aaText = 0 Then Exit Sub
                ' For a negative quantity, if any line of this dish still has TrangThai 0, the
                ' code falls through so the return is merged into that line. Otherwise a status 1
                ' line is sent to btnTraMon_Click with the positive quantity. The quantity cannot
                ' exceed that line's SoLuong: for example, -3 against a line of 2 is refused.
                If CDbl(txtQty.aaText) < 0 Then
                    Dim drItems() As DataRow = dtItem.Select("MaHang='" & txtDishID.aaValueCode & "'")
                    If drItems.Length = 0 Then Exit Sub
                    Dim flagMon As Boolean = False
                    For i As Integer = 0 To drItems.Length - 1
                        If drItems(i)("TrangThai") = 0 Then
                            flagMon = True
                            Exit For
                        Else : flagMon = False
                        End If
                    Next
                    If flagMon = False Then
                        Dim drTraMon() As DataRow = dtItem.Select("MaHang = '" & txtDishID.aaValueCode & "' and TrangThai = 1")
                        If drTraMon.Length > 0 Then
                            DishID_TraMon = drTraMon(0).Item("MaHang")
                            DishName_TraMon = drTraMon(0).Item("TenHang")
                            Price_TraMon = drTraMon(0).Item("GiaBan")
                            Status_TraMon = drTraMon(0).Item("TrangThai")
                            ' Row_TraMon is the 1-based position of the line within dtItem.Rows.
                            Row_TraMon = dtItem.Rows.IndexOf(drTraMon(0)) + 1
                            If (Math.Abs(CDbl(txtQty.aaText)) > drTraMon(0).Item("SoLuong")) Then
                                MessageBox.Show("Số lượng trả không được lớn hơn số lượng đã in chế biến.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If
                            txtSoLuongTra.aaText = Math.Abs(CDbl(txtQty.aaText))
                            btnTraMon_Click(Nothing, Nothing)
                            Exit Sub
                        End If
                    End If
                    ' StatusRow becomes True at the first live line of this dish whose status is
                    ' not 2. Every other live row it visits leaves StatusRow False.
                    For Each R As DataRow In dtItem.Rows
                        If R.RowState <> DataRowState.Deleted And R.RowState <> DataRowState.Detached Then
                            If R("MaHang") = txtDishID.aaValueCode And R("TrangThai") <> 2 Then
                                StatusRow = True
                                Exit For
                            Else : StatusRow = False
                            End If
                        End If
                    Next
                End If

                ' Lines with status 2 are handled like status 1 lines. The return is limited to
                ' that line's SoLuong and passed to btnTraMon_Click.
                If Not StatusRow Then
                    Dim drTraMon() As DataRow = dtItem.Select("MaHang = '" & txtDishID.aaValueCode & "' and TrangThai = 2")
                    If drTraMon.Length > 0 Then
                        DishID_TraMon = drTraMon(0).Item("MaHang")
                        DishName_TraMon = drTraMon(0).Item("TenHang")
                        Price_TraMon = drTraMon(0).Item("GiaBan")
                        Status_TraMon = drTraMon(0).Item("TrangThai")
                        Row_TraMon = dtItem.Rows.IndexOf(drTraMon(0)) + 1
                        If (Math.Abs(CDbl(txtQty.aaText)) > drTraMon(0).Item("SoLuong")) Then
                            MessageBox.Show("Số lượng trả không được lớn hơn số lượng đã in hóa đơn.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        txtSoLuongTra.aaText = Math.Abs(CDbl(txtQty.aaText))
                        btnTraMon_Click(Nothing, Nothing)
                        Exit Sub
                    End If

                End If

                Dim DishID As String = txtDishID.aaValueCode
                Dim DishName As String = lblDishName.Text
                Dim Flag As Boolean = False
                Dim Price As Double
                Dim GiaBanLe As Double
                Dim Qty As Double
                ' The unit price comes from GetPrice, using the dish, the table's area and the
                ' current hour and minute.
                Price = MdBanHang.GetPrice(DishID, txtMaKV.aaText, Now.Hour, Now.Minute)
                Qty = 0
                Dim drs As DataRow

                For i As Integer = 0 To dtItem.Rows.Count - 1
                    If dtItem.Rows(i).RowState = DataRowState.Deleted Then Continue For
                    ' A dish merges into an existing line only if that line is still status 0 and
                    ' has the same unit price; a return merges into any status 0 line of the dish.
                    ' GetPrice depends on area and current time, so the same dish added at a
                    ' different price starts a new line.
                    If dtItem.Rows(i)("MaHang") = DishID And dtItem.Rows(i)("TrangThai") = 0 And (Price = dtItem.Rows(i).Item("GiaBan") Or CDbl(txtQty.aaText) < 0) Then
                        ' Qty keeps the old quantity so it can be restored. Example: a line of 2
                        ' at 50000 with CK 10 plus 1 gives SoLuong 3, TienHang 150000, TienCK
                        ' 15000 and ThanhTien 135000.
                        drs = dtItem.Rows(i)
                        Qty = drs("SoLuong")
                        drs("SoLuong") = drs("SoLuong") + txtQty.aaText
                        GiaBanLe = drs("GiaBan") * drs("SoLuong")
                        drs("TienHang") = GiaBanLe
                        drs("TienCK") = GiaBanLe * drs("CK") / 100
                        drs("ThanhTien") = GiaBanLe - drs("TienCK")
                        Flag = True
                        ' A quantity that reaches 0 deletes the line. A negative result restores
                        ' the old quantity and its amounts: a line of 2 given -3 would reach -1,
                        ' so it goes back to 2.
                        If (drs("SoLuong") = 0) Then
                            dtItem.Rows(i).Delete()
                        ElseIf drs("SoLuong") < 0 Then
                            drs("SoLuong") = Qty
                            MessageBox.Show("Số lượng trả không được lớn hơn số lượng có!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            GiaBanLe = drs("GiaBan") * drs("SoLuong")
                            drs("TienHang") = GiaBanLe
                            drs("TienCK") = GiaBanLe * drs("CK") / 100
                            drs("ThanhTien") = GiaBanLe - drs("TienCK")
                            ' Exit Try leaves without saving, and without clearing the dish code.
                            Exit Try
                        End If
                        TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                        Exit For
                    End If
                Next
                If Flag = False Then
                    ' The row is added to the table before its fields are filled. A new line
                    ' defaults to store KBH, status 0 and no discount.
                    drs = dtItem.NewRow
                    dtItem.Rows.Add(drs)
                    drs("ID1") = txtID1.aaText
                    drs("MaHang") = DishID
                    drs("TenHang") = DishName
                    drs("SoLuong") = txtQty.aaText
                    drs("GiaBan") = Price
                    drs("GiaTruoc") = 0

                    drs("GiaVon") = 0
                    drs("CK") = 0
                    drs("CK2") = 0
                    drs("TienCK2") = 0
                    GiaBanLe = drs("GiaBan") * drs("SoLuong")
                    drs("TienHang") = GiaBanLe
                    drs("TienCK") = GiaBanLe * drs("CK") / 100
                    drs("ThanhTien") = GiaBanLe - drs("TienCK")
                    drs("MaKho") = "KBH"
                    drs("GhiChu") = ""
                    drs("TrangThai") = 0
                    drs("Huy") = 0
                    drs("KhuyenMai") = 0
                    drs("STTien") = 0
                    drs("STCK") = 0
                    ' A product discount applies only when exactly one discount row exists for the
                    ' dish. With STCK False, CK is a percentage and TienCK = qty × price × CK /
                    ' 100. With STCK True, TienCK is a fixed amount and CK is derived back from
                    ' it: 10000 off 2 × 50000 gives CK 10. A zero amount or a zero base skips the
                    ' division.
                    If Not dtChietKhauHangHoa Is Nothing Then
                        If dtChietKhauHangHoa.Select("MaHang = '" & DishID & "'").Length = 1 Then
                            Dim drCK() As DataRow = dtChietKhauHangHoa.Select("MaHang = '" & DishID & "'")
                            If drCK(0).Item("STCK") = False Then
                                drs("CK") = drCK(0).Item("CK")
                                drs("STCK") = False
                                'Tính lại CK dựa theo Giá bán
                                drs("TienCK") = IIf(IsDBNull(drs("SoLuong")), 0, drs("SoLuong")) * IIf(IsDBNull(drs("GiaBan")), 0, drs("GiaBan")) * IIf(IsDBNull(drs("CK")), 0, drs("CK")) / 100
                            ElseIf drCK(0).Item("STCK") = True Then
                                drs("TienCK") = drCK(0).Item("TienCK")
                                drs("STCK") = True
                                'Tính lại CK dựa theo Số tiền
                                If drs("TienCK") <> 0 Then
                                    If IIf(IsDBNull(drs("SoLuong")), 0, drs("SoLuong")) * IIf(IsDBNull(drs("GiaBan")), 0, drs("GiaBan")) <> 0 Then
                                        drs("CK") = IIf(IsDBNull(drs("TienCK")), 0, drs("TienCK")) * 100 / (IIf(IsDBNull(drs("SoLuong")), 0, drs("SoLuong")) * IIf(IsDBNull(drs("GiaBan")), 0, drs("GiaBan")))
                                    End If
                                End If
                            End If
                            ' Null quantity, price or discount amount count as 0 here.
                            drs("ThanhTien") = IIf(IsDBNull(drs("SoLuong")), 0, drs("SoLuong")) * IIf(IsDBNull(drs("GiaBan")), 0, drs("GiaBan")) - IIf(IsDBNull(drs("TienCK")), 0, drs("TienCK"))
                        End If
                    End If
                    txtDishID.aaValueCode = ""
                    TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                End If
                TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                ' f_CT is set only when new invoice numbers were taken. The IDs are written into
                ' the info row before saving. After the save, aaTangMaDVCS advances the counter
                ' and f_CT is cleared, so this happens once per invoice.
                If f_CT Then
                    aaGetMaDVCS()
                    aaGetCounter()
                    dtInfo.Rows(0).Item("ID1") = txtID1.aaText
                    dtInfo.Rows(0).Item("ID2") = txtID2.aaText
                End If
                GetControlText(drInfo, Me)
                SaveInvoiceTemp(False)
                AfterToSave_InvoiceTemp(2)
                If f_CT Then
                    aaTangMaDVCS()
                    f_CT = False
                    SetColorTable(RowTable, ColTable, 0)
                End If
                ' Select() with no filter skips deleted rows. So when every line was removed and
                ' there are no returns, the invoice is deleted by ID1 and the form is reset. The
                ' grids are rebound, a fresh info row is added and the table colour is set to -1.
                If dtReturn_Item.Rows.Count = 0 And dtItem.Select().Length = 0 Then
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
                    SetColorTable(iRow, iCol, -1)
                End If
                ' The table view is refreshed both after an automatic table choice and when
                ' flagChonBanCodeName is set.
                If flagMaBan Then
                    flagMaBan = False
                    LnkRefresh_LinkClicked(Nothing, Nothing)
                End If
                If flagChonBanCodeName Then
                    LnkRefresh_LinkClicked(Nothing, Nothing)
                    flagChonBanCodeName = False
                End If
                ' Focus stays on the quantity box. The key-up handler then prepares the next
                ' entry.
                txtDishID.aaText = ""
                txtDishID.aaValueCode = ""
                txtQty.Focus()
            End If
        Catch ex As Exception
            MsgBox("Lỗi." & vbCrLf & ex.Message, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Enter in the dish code box shows that dish's TenHang in lblDishName, which becomes the name
    ''' of any new line. An unknown code leaves the label unchanged.
    ''' </summary>
    Private Sub txtDishID_aaKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDishID.aaKeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                Dim dr() As DataRow = dtDish.Select("MaHang='" & txtDishID.aaValueCode & "'")
                If dr.Length = 0 Then Exit Sub
                lblDishName.Text = dr(0).Item("TenHang")
            End If
        Catch ex As Exception
            MsgBox("Lỗi." & vbCrLf & ex.Message, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' This runs after the key-down handler on the same Enter press, even when that handler exited
    ''' early. So a rejected entry is also cleared, the quantity goes back to 1 and focus moves to
    ''' the dish code box.
    ''' </summary>
    Private Sub txtQty_aaKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQty.aaKeyUp
        Try
            If e.KeyCode = Keys.Enter Then
                txtDishID.aaText = ""
                txtDishID.aaValueCode = ""
                txtDishID.aaValueName = ""
                txtQty.aaText = 1
                txtDishID.Focus()
            End If
        Catch ex As Exception
            MsgBox("Lỗi." & vbCrLf & ex.Message, vbOKOnly)
        End Try
    End Sub

End Class
