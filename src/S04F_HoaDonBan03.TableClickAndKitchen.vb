' Manages table selection on the restaurant sales form, together with item-grid edit rules, the
' expanded-bill panel and kitchen ticket printing. gTable_MouseDown first saves the bill that is
' open through GetControlText, SaveInvoiceTemp and AfterToSave_InvoiceTemp. It then either starts
' a new bill for a free table or loads the stored bill into dtInfo, dtItem, dtReturn_Info and
' dtReturn_Item and binds those to gItem and gReturn. drInfo is kept as row 0 of dtInfo, and
' rowTable/ColTable and iRow/iCol remember the chosen cell for later SetColorTable calls. Item
' TrangThai values 0, 1 and 2 drive the table colour, the edit locks and kitchen printing.
Imports sys_InheritsForm
Imports sg_Controls
Imports C1.Win.C1FlexGrid
Partial Public Class S04F_HoaDonBan03
    Inherits Template_4
    ''' <summary>
    ''' A press on a table cell persists the current bill, then starts a new bill or reloads the
    ''' stored one for the clicked table, and finally resets the dish entry fields.
    ''' </summary>
    Private Sub gTable_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gTable.MouseDown
        pnlSoLuongTra.Visible = False
        '--
        If gTable.Row <= 0 Then Exit Sub
        If gTable.Rows(gTable.Row).IsNode Then Exit Sub
        ' f_CT is set back to True only on the free-table path once the temp tables are rebuilt;
        ' on the occupied-table path it stays False.
        f_CT = False
        '-------------
        Try
            ' Before switching tables, the open bill is saved, but only if it has an ID and at
            ' least one sold or returned item. If that save fails, the error is shown and the
            ' current bill stays open.
            If txtID1.aaText <> "" AndAlso (dtInfo.Rows.Count > 0 And (dtItem.Rows.Count > 0 Or dtReturn_Item.Rows.Count > 0)) Then
                GetControlText(drInfo, Me)
                SaveInvoiceTemp(False)
                AfterToSave_InvoiceTemp(2)
            End If
        Catch ex As Exception
            ' Leaving here keeps the unsaved bill on screen instead of replacing it with the next
            ' table's data.
            MsgBox("Lỗi:" & vbCrLf & ex.Message)
            Exit Sub
        End Try

        Try
            ' An empty cell carries no table code, so no bill is loaded, but the common reset
            ' after this block still runs.
            If gTable.Item(gTable.Row, gTable.Col).ToString() <> String.Empty Then
                iCol = gTable.Col
                iRow = gTable.Row
                ' The area code and table code of the clicked cell are passed in; False means no
                ' stored bill, so the form is reset for a new one.
                If Not MdBanHang.CheckTableIsOrder(gTable.Item(gTable.Row, "MaKV"), gTable.Item(gTable.Row, gTable.Col)) Then
                    RefreshControl(Me)
                    dtpNgayLap.aaValue = Date.Now
                    dtpNgayHT.aaValue = Date.Now

                    'Enable txtCK
                    txtCK.aaReadOnly = False
                    'Enable txtTienCK
                    txtTienCK.aaReadOnly = False
                    'Enable thue suat
                    cboThueSuat.Enabled = True
                    'txtTamUng
                    txtTamUng.aaReadOnly = False
                    txtPhiPhucVu.aaReadOnly = False
                    txtTienPhiPhucVu.aaReadOnly = False
                    'Enable control
                    If txtTrangThai.aaText = 2 Then
                        ' A txtTrangThai value of 2 disables the editable controls through
                        ' SetEnableControl, and any other value enables them.
                        SetEnableControl(False, Me)
                    Else
                        SetEnableControl(True, Me)
                    End If

                    txtTienTraLai.aaText = 0
                    ' rowTable/ColTable hold the same cell as iRow/iCol and are used by
                    ' SetColorTable when this bill is recoloured.
                    rowTable = gTable.Row
                    ColTable = gTable.Col
                    txtMaKV.aaText = gTable.Item(gTable.Row, "MaKV")
                    txtMaBan.aaText = gTable.Item(gTable.Row, gTable.Col)
                    txtAreaName.aaText = gTable.Item(gTable.Row, "TenKV")
                    aaGetMaDVCS()
                    aaGetCounter()
                    'Reset Temp table
                    f_CT = True
                    ' The temp tables are emptied and one info row is added that carries the IDs
                    ' now in txtID1 and txtID2, so drInfo refers to dtInfo row 0.
                    dtInfo.Rows.Clear()
                    drInfo = dtInfo.NewRow
                    dtInfo.Rows.Add(drInfo)
                    drInfo("ID1") = txtID1.aaText
                    drInfo("ID2") = txtID2.aaText
                    dtItem.Rows.Clear()
                    dtReturn_Info.Rows.Clear()
                    dtReturn_Item.Rows.Clear()
                    '------Set default value

                    cboMaKH.aaValueCode = "KhachLe"
                    ' The defaults describe a walk-in "KhachLe" customer with no VIP card, using
                    ' 1900-01-01 as the empty date. Payment is cash "TM", there is one guest and
                    ' one kitchen print, and the logged-in employee is set as creator.
                    txtMaTheVip1.aaText = ""
                    txtMaTheVip.aaText = ""
                    txtTenKH1.aaText = ""
                    txtDiaChi1.aaText = ""
                    txtDienThoai1.aaText = ""
                    dtpNgayPhatHanh.aaValue = New Date(1900, 1, 1)
                    dtpNgayHetHan.aaValue = New Date(1900, 1, 1)
                    txtDiemTichLuy.aaText = 0
                    txtMucChietKhau.aaText = 0
                    chkSuDung01.aaChecked = False
                    txtSoLanInCheBien.aaText = 1
                    cboMaNVLap.aaValueCode = MdBanHang.strNVDangNhap
                    cboLoaiThanhToan.aaValueCode = "TM"
                    Me.txtSoKhachHang.aaText = 1
                    '---------------

                    If TinhGioKhiChonBan = 1 And isTinhTienGio = 1 Then
                        ' Timed billing is offered only when both TinhGioKhiChonBan and
                        ' isTinhTienGio equal 1.
                        If MessageBox.Show("Bạn có muốn tính giờ cho bàn vừa chọn?", "Thong Bao", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            chkTinhGio.Checked = True

                            ' Once timing starts, the checkbox stays changeable only while
                            ' LnkChoXoaTienGio is enabled.
                            chkTinhGio.Enabled = LnkChoXoaTienGio.Enabled
                            dtpNgayVao.aaValue = Now
                            txtGioVao.aaText = Now.Hour
                            txtPhutVao.aaText = Now.Minute
                            lblNgayGioVao.Text = "Ngày giờ vào: " & Format(dtpNgayVao.aaValue, "dd/MM/yyyy") & "   " & txtGioVao.aaText & ":" & txtPhutVao.aaText

                            'Save lan 1----------------
                            'Tinh thanh tien    (False,false tức là chưa biết tinh VAT, doanh thu đa bao gồm vat hay chưa)                      
                            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                            ' Saving right away stores the start time for the table even before
                            ' any item is added.
                            GetControlText(drInfo, Me)
                            SaveInvoiceTemp(False)
                            AfterToSave_InvoiceTemp(0)
                        Else
                            chkTinhGio.Checked = False
                        End If
                    End If
                Else
                    'Xu ly mo ta, so luong...
                    rowTable = gTable.Row
                    ColTable = gTable.Col
                    txtAreaName.aaText = gTable.Item(gTable.Row, "TenKV")

                    ' Fills the four DataTables with the stored bill for this table code and area
                    ' code.
                    MdBanHang.GetData_SaleInvoice_Temp(gTable.Item(gTable.Row, gTable.Col), gTable.Item(gTable.Row, "MaKV"), lg, dtInfo, dtItem, dtReturn_Info, dtReturn_Item)
                    If dtInfo.Rows.Count > 0 Then drInfo = dtInfo.Rows(0)
                    'Push control
                    txtTienTraLai.aaText = 0

                    '-------------

                    If dtItem.Select("TrangThai=2").Length > 0 Then
                        ' The colour follows the highest item status present: any 2 wins, then 1,
                        ' then 0. With no items, timing on counts as 0, a bill that has only
                        ' returns counts as 1, and anything else gives -1. Example: items with
                        ' statuses 0 and 1 colour the table as 1.
                        SetColorTable(RowTable, ColTable, 2)
                    ElseIf dtItem.Select("TrangThai=1").Length > 0 Then
                        SetColorTable(RowTable, ColTable, 1)
                    ElseIf dtItem.Select("TrangThai=0").Length > 0 Then
                        SetColorTable(RowTable, ColTable, 0)
                    ElseIf (dtItem.Rows.Count = 0 And dtReturn_Item.Rows.Count = 0) And dtInfo.Rows(0)("TinhGio") = True Then
                        SetColorTable(RowTable, ColTable, 0)
                    ElseIf dtItem.Rows.Count = 0 And dtReturn_Item.Rows.Count <> 0 Then
                        SetColorTable(RowTable, ColTable, 1)
                    Else
                        SetColorTable(RowTable, ColTable, -1)
                    End If
                    '-------------------
                    SetControlText(drInfo, Me)
                    ' SetControlText loaded the stored creator; the current login replaces it.
                    cboMaNVLap.aaValueCode = MdBanHang.strNVDangNhap

                    If txtTrangThai.aaText = 2 Then
                        ' On a status-2 bill, service fee and discount stay editable only if
                        ' LnkSuaCKSauKhiInHD is enabled.
                        txtPhiPhucVu.aaReadOnly = Not LnkSuaCKSauKhiInHD.Enabled
                        txtTienPhiPhucVu.aaReadOnly = Not LnkSuaCKSauKhiInHD.Enabled
                        txtCK.aaReadOnly = Not LnkSuaCKSauKhiInHD.Enabled
                        txtTienCK.aaReadOnly = Not LnkSuaCKSauKhiInHD.Enabled
                    End If
                   
                    '---------Lay thong tin the VIP
                    Dim drTheVIP() As DataRow = {}
                    ' VIP details are looked up by card code in the in-memory dtDSTheVip list.
                    ' Without a card code or a match, the fields fall back to the same empty
                    ' defaults as a new bill.
                    If txtMaTheVip.aaText.Trim.Length > 0 Then
                        drTheVIP = dtDSTheVip.Select("MaThe='" & txtMaTheVip.aaText & "'")
                    End If
                    If drTheVIP.Length > 0 Then
                        txtTenKH1.aaText = drTheVIP(0)("TenKH").ToString()
                        txtDiaChi1.aaText = drTheVIP(0)("DiaChi").ToString()
                        txtDienThoai1.aaText = drTheVIP(0)("DienThoai").ToString()
                        dtpNgayPhatHanh.aaValue = CDate(drTheVIP(0)("NgayPhatHanh"))
                        dtpNgayHetHan.aaValue = CDate(drTheVIP(0)("NgayHetHan"))
                        chkSuDung01.aaChecked = CBool(drTheVIP(0)("SuDung"))
                        txtMucChietKhau.aaText = drTheVIP(0)("MucChietKhau").ToString()
                        txtDiemTichLuy.aaText = drTheVIP(0)("DiemTichLuy").ToString()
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
                    '----------------------
                    gItem.Redraw = False
                    gReturn.Redraw = False

                    gItem.DataSource = dtItem
                    FormatGrid_Item()

                    gReturn.DataSource = dtReturn_Item
                    FormatGrid_Return()

                    gItem.Redraw = True
                    gReturn.Redraw = True

                    If isTinhTienGio = 1 Then
                        ' When timing is configured, the start label is rebuilt from the loaded
                        ' fields and the enabling is reapplied over what SetControlText set.
                        lblNgayGioVao.Text = "Ngày giờ vào: " & Format(dtpNgayVao.aaValue, "dd/MM/yyyy") & " " & txtGioVao.aaText & ":" & txtPhutVao.aaText

                        If chkTinhGio.Checked Then
                            chkTinhGio.Enabled = LnkChoXoaTienGio.Enabled
                        Else
                            chkTinhGio.Enabled = True
                        End If
                        If txtTrangThai.aaText = 2 Then
                            SetEnableControl(False, Me)
                        Else
                            SetEnableControl(True, Me)
                        End If
                    End If
                End If
                Label6.Text = txtMaBan.aaText + " - " + txtAreaName.aaText
            End If
            ' On both paths, a checked timing box is locked by LnkChoXoaTienGio and an unchecked
            ' one is always enabled. The time fields follow LnkChoSuaNgayVaoTienGio unless the
            ' bill status is 2.
            If chkTinhGio.Checked Then
                chkTinhGio.Enabled = LnkChoXoaTienGio.Enabled
            End If
            If txtTrangThai.aaText <> 2 Then
                EnableTienGio(LnkChoSuaNgayVaoTienGio.Enabled)
            Else
                EnableTienGio(False)
            End If


            If Not (chkTinhGio.Checked) Then
                chkTinhGio.Enabled = True
            End If

            ' The cash-received handler is called directly with Nothing arguments so it reruns its
            ' calculation on the loaded values.
            txtTienKhachDua_aaTextChanged(Nothing, Nothing)
            txtDishID.aaValueCode = ""
            txtDishID.aaText = ""
            txtDishID.Focus()
            txtQty.aaText = 1
        Catch ex As Exception
            MsgBox("Lỗi:" & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Walks the control tree recursively. Controls tagged "N" are skipped, but their children are
    ''' still visited because the loop below always runs. The named exceptions (goods total, field
    ''' 4, discount fields, tax, grand total, tax rate, creation and completion dates, dish code and
    ''' quantity) keep their current state.
    ''' </summary>
    Private Sub SetEnableControl(ByVal IsEnable As Boolean, ByVal ctrl As Control)
        If TypeOf ctrl Is myBaseCtr And ctrl.Tag <> "N" Then
            If TypeOf ctrl Is sg_TextBox Then
                With CType(ctrl, sg_TextBox)
                    If .Name <> "txtTienHang" And _
                       .Name.ToLower <> "txtField4".ToLower() And _
                       .Name.ToLower <> "txtCK".ToLower() And _
                       .Name.ToLower <> "txtTienCK".ToLower() And _
                       .Name <> "txtTienThue" And _
                       .Name <> "txtTongTien" And _
                       .Name <> "txtDishID" And _
                       .Name <> "txtQty" Then
                        .Enabled = IsEnable
                    End If
                End With
            ElseIf TypeOf ctrl Is sg_ComboTwoCol Then
                With CType(ctrl, sg_ComboTwoCol)
                    If .Name.ToLower <> "cboThueSuat".ToLower() Then .Enabled = IsEnable
                End With
            ElseIf TypeOf ctrl Is sg_CheckBox Then
                With CType(ctrl, sg_CheckBox)
                    .Enabled = IsEnable
                End With
            ElseIf TypeOf ctrl Is sg_DateTimePicker Then
                With CType(ctrl, sg_DateTimePicker)
                    If .Name.ToLower <> "dtpNgayLap".ToLower() And .Name.ToLower <> "dtpNgayHT".ToLower() Then .Enabled = IsEnable
                End With
            End If
        End If

        ' Plain WinForms CheckBoxes are handled here as well, since they are not covered by the
        ' custom-control branch above.
        If TypeOf ctrl Is CheckBox And ctrl.Tag <> "N" Then
            With CType(ctrl, CheckBox)
                .Enabled = IsEnable
            End With
        End If
        If TypeOf ctrl Is LinkLabel And ctrl.Tag <> "N" Then
            With CType(ctrl, LinkLabel)
            End With
        End If

        For Each c As Control In ctrl.Controls
            SetEnableControl(IsEnable, c)
        Next
    End Sub
    Private Sub gTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gTable.Click
        Try
            ' This only recolours the highlight, and any error is ignored.
            gTable.Styles.Highlight.BackColor = Drawing.Color.Chocolate
        Catch ex As Exception

        End Try
    End Sub
    Private Sub gItem_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gItem.StartEdit
        Try
            ' Row 0 is the header, so no edit rule applies there.
            If Not gItem.Row > 0 Then Exit Sub
            If gItem.Cols(gItem.Col).Name.ToLower = "GiaBan".ToLower Then
                ' A price can be typed only while it is still 0 and the item status is not 2.
                ' Quantity is locked for statuses 1 and 2 and for TienGio/TienGio2 rows.
                If gItem.Item(gItem.Row, "GiaBan") <> 0 Or gItem.Item(gItem.Row, "TrangThai") = 2 Then
                    e.Cancel = True
                End If
            ElseIf gItem.Cols(gItem.Col).Name.ToLower = "SoLuong".ToLower Then
                'sua so luong cho ban dang tinh gio trong bang lien ket
                If gItem.Item(gItem.Row, "TrangThai") = 2 Or gItem.Item(gItem.Row, "TrangThai") = 1 Or gItem.Item(gItem.Row, "MaHang").ToString.ToLower = "TienGio".ToLower Or gItem.Item(gItem.Row, "MaHang").ToString.ToLower = "TienGio2".ToLower Then
                    e.Cancel = True
                End If
            ElseIf gItem.Cols(gItem.Col).Name.ToLower = "CK".ToLower Then
                ' Discount is locked for status 2. aaCKStartEdit records the value before editing
                ' and is set even when the edit is cancelled.
                If gItem.Item(gItem.Row, "TrangThai") = 2 Then
                    e.Cancel = True
                End If
                aaCKStartEdit = gItem.Item(gItem.Row, "CK")
            End If

        Catch ex As Exception
        End Try
    End Sub
    '---------------MO RONG hóa đơn
    Private Sub btnMoRong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoRong.Click
        ' Both coordinates at 0 mean no stored position, so the panel is centred. Example: a form
        ' 800 wide with a panel 300 wide gives Left 250.
        If MoRong_x = 0 And MoRong_y = 0 Then
            pnlMoRong.Location = New System.Drawing.Point(CInt(Me.Width / 2 - pnlMoRong.Width / 2), CInt(Me.Height / 2 - pnlMoRong.Height / 2))
        Else
            pnlMoRong.Top = MoRong_y
            pnlMoRong.Left = MoRong_x
        End If

        pnlMoRong.BringToFront()
        ' Each click toggles the panel, after it has been brought to the front.
        pnlMoRong.Visible = Not pnlMoRong.Visible
    End Sub
    '-------------------
    '-----------IN PHIEU CHE BIEN
    Private Sub btnInCheBien_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInCheBien.Click
        ' Recalculates and saves the bill, then writes the kitchen ticket. Items with status 0 are
        ' marked as 1 in red, and the bill status goes from 0 to 1 when any item changed. The
        ' table is recoloured and the bill saved again so the new statuses are stored.
        Try
            If dtItem.Rows.Count = 0 Then
                MsgBox("Bạn chưa chọn món, nhấp đôi chuột vào món để chọn!")
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor
                TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                GetControlText(drInfo, Me)
                SaveInvoiceTemp(False)
                AfterToSave_InvoiceTemp(0)
                ' Items are marked only after the ticket XML was written successfully.
                If Not WriteXML_PhieuCheBien() Then Exit Sub
                '
                Dim f As Boolean = False
                ' The loop starts at 1 because grid row 0 is the header.
                For i As Integer = 1 To gItem.Rows.Count - 1
                    If gItem.Item(i, "TrangThai") = 0 Then
                        gItem.Item(i, "TrangThai") = 1
                        gItem.Rows(i).StyleNew.ForeColor = Color.Red
                        f = True
                    End If
                Next
                If f Then
                    ' Only a bill still at status 0 is raised to 1; a bill already at 1 or 2 keeps
                    ' its status.
                    If txtTrangThai.aaText = 0 Then
                        txtTrangThai.aaText = 1
                        dtInfo.Rows(0)("TrangThai") = 1
                    End If
                End If
                '
                SetColorTable(iRow, iCol, txtTrangThai.aaText)
                SaveInvoiceTemp(False)
                AfterToSave_InvoiceTemp(0)
                Me.Cursor = Cursors.Default
                txtDishID.Focus()
            End If
        Catch ex As Exception
            ' The cursor is also restored on failure, and the message points to the dish group
            ' data or the printer.
            Me.Cursor = Cursors.Default
            MsgBox("Không xuất được phiếu chế biến. Đề nghị vào Danh Mục Nhóm Món để kiểm tra lại dữ liệu hoặc máy in!" & vbNewLine & ex.Message)
        End Try
    End Sub
    '-------------------------------------
End Class
