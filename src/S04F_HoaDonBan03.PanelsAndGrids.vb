' Runs the floating panels and grids of the sales invoice form. It adds a new item to S00T_HangHoa
' and its price row inside one transaction, lets six pop-up panels be dragged with the mouse,
' keeps each panel's last position when hidden, and writes every panel position to Position.xml
' when the form closes. It also opens and closes group nodes in the dish and table grids, shows
' the clicked dish's prices in lblGia, splits the customer's payment into change and advance, and
' starts hourly charging. Several handlers end with TinhTien, GetControlText(drInfo, Me),
' SaveInvoiceTemp(False) and AfterToSave_InvoiceTemp(0), always in that order, so totals are
' recalculated before saving.
Imports sys_ConData.sys_ConData
Imports sg_Controls.sg_TextBoxControl
Imports sg_Controls.sg_GridControl
Imports sg_Controls.sg_ComboBoxControl
Imports sg_Controls.sg_SystempControl
Imports sys_ExportExcel.cls_ExportExcel
Imports sys_COUNTER.utility

Imports System.Data
Imports System.Math

Imports sys_Utility.sys_Utility
Imports sys_Utility.dll_Utility

Imports sg_Controls.sg_DateTimePickerControl
Imports sg_Controls.sg_ImageControl

Imports S00_DanhMuc
Imports S04_BanHang.MdBanHang
Imports S02_KHACHHANG
Imports S00_NhanVienNV

Imports sys_InheritsForm

Imports S07_KhuyenMai.MdKhuyenMai
Imports CF01

Imports C1.Win.C1FlexGrid
Imports POSReport.BCReportsPos

Imports POSReport
Imports HeThong.GiamGiaHang

Imports System.Drawing.Printing

Partial Public Class S04F_HoaDonBan03
    Inherits Template_4

#Region "Var"
#End Region

#Region "Controls"
#End Region

#Region "Form"
    ''' <summary>
    ''' Checks run in a fixed order: a duplicate code in dtDish clears the code box first, then
    ''' required fields, then the code rule. Only after all of these pass does any database work
    ''' begin.
    ''' </summary>
    Private Sub lnkTaoMon_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTaoMon.LinkClicked
        ' Doubling single quotes keeps a code containing ' from breaking the DataTable filter
        ' expression.
        Dim dr() As DataRow = dtDish.Select("MaHang ='" & Replace(txtMaHang.aaText, "'", "''") & "'")
        If dr.Length > 0 Then
            MsgBox("Mã món này đã tồn tại. Hãy chọn mã khác.", MsgBoxStyle.Information, "Thong Bao")
            txtMaHang.aaText = ""
            txtMaHang.Focus()
            Exit Sub
        End If
        ' Only the code is trimmed, so a code of spaces counts as empty, but a name of spaces
        ' passes.
        If LTrim(RTrim(txtMaHang.aaText)) = "" Or txtTenHang_V.aaText = "" Then
            MsgBox("Mã món, Tên món không được để trống.", MsgBoxStyle.Information, "Thong Bao")
            Exit Sub
        End If
        If LTrim(RTrim(txtDVT.aaText)) = "" Then
            MsgBox("Đơn vị tính không được để trống.", MsgBoxStyle.Information, "Thong Bao")
            Exit Sub
        End If
        If cboNhomHang.aaValueCode = "" Then
            MsgBox("Nhóm hàng không được để trống.", MsgBoxStyle.Information, "Thong Bao")
            Exit Sub
        End If
        Dim strError As String = ""
        ' KiemTraQuyTacNhapMaChuongTrinh fills strError by reference, and the message appends it
        ' to "Mã món".
        If KiemTraQuyTacNhapMaChuongTrinh(txtMaHang.aaText, strError) = False Then
            MsgBox("Mã món " & strError, MsgBoxStyle.Information, "Thong Bao")
            Exit Sub
        End If
        ' The new item is placed after all existing items: if the largest STTu is 41, the new row
        ' gets 42.
        Dim sSQL As String = "select max(isnull(STTu,0)) from S00T_HangHoa"
        Dim steMax As Int16 = obj.ExecQuery_Scalar(sSQL)
        ' Product type code: radThanhPham gives 0, radHangHoa gives 1, and any other choice gives
        ' 2.
        Dim LoaiHH As Integer = 0
        If radThanhPham.Checked Then
            LoaiHH = 0
        ElseIf radHangHoa.Checked Then
            LoaiHH = 1
        Else : LoaiHH = 2
        End If

        Try
            ' The item insert, the price copy and TangCongToHangHoa share one transaction, so any
            ' exception below undoes all of them.
            obj.BeginTransaction()

            ' Text columns use N'' literals so Vietnamese names keep their Unicode characters, and
            ' checkboxes become 1 or 0.
            sSQL = "insert into S00T_HangHoa(MaHang,TenHang_V,TenHang_E,DVT,NhomHang,CachTinhGiaVon,STTu,SuDung,TinhTonKho,LoaiHH,NgayTao) values ('" & _
                   Replace(txtMaHang.aaText, "'", "''") & "',N'" + Replace(txtTenHang_V.aaText, "'", "''") + "',N'" + _
                   Replace(txtTenHang_E.aaText, "'", "''") + "',N'" + Replace(txtDVT.aaText, "'", "''") + "','" + _
                   cboNhomHang.aaValueCode + "','" + _
                   cboCachTinhGiaVon.aaValueCode + "'," + _
                   (steMax + 1).ToString + "," + _
                   IIf(chkSuDung.aaChecked = True, 1, 0).ToString + "," + _
                   IIf(chkTinhTonKho.aaChecked = True, 1, 0).ToString + "," + _
                   LoaiHH.ToString + ",'" + _
                   DateForSQL(Now) + "')"
            obj.Add_NewCommand(sSQL)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand)

            ''Thêm giá sản phẩm mới
            Dim dtPrice As DataTable
            ' Rows(0) is used directly below, so this select must return a row for the new code.
            ' With none, the exception goes to the catch, which rolls everything back.
            sSQL = "select * from dbo.S00T_BangGia where MaHang='" & Replace(txtMaHang.aaText, "'", "''") & "'"
            obj.Add_NewCommand(sSQL)
            dtPrice = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            ' Copies by column position starting at 1, leaving column 0 untouched. dtPrice and
            ' dtPriceDish must therefore list their columns in the same order.
            For i As Integer = 1 To dtPrice.Columns.Count - 1
                dtPrice.Rows(0)(i) = dtPriceDish.Rows(0)(i)
            Next

            ' The edited dtPrice is passed to UpdateTable with a SELECT over S00T_BangGia, inside
            ' the open transaction.
            obj.Add_NewCommand("SELECT * FROM S00T_BangGia")
            obj.UpdateTable(obj.Get_NewCommand, dtPrice)

            ' sdCT is cleared after use so the next item does not repeat TangCongToHangHoa. If an
            ' exception comes first, the flag stays set.
            If sdCT = True Then
                TangCongToHangHoa()
            End If
            sdCT = False

            ' Commit comes before the grid refresh and the txtDishID reload, so both read the
            ' newly added item.
            obj.CommitTransaction()
            SetupGridDish()
            MsgBox("Đã thêm món thành công.", MsgBoxStyle.Information, "Thong Bao")

            txtMaHang.aaText = ""
            txtTenHang_V.aaText = ""
            txtTenHang_E.aaText = ""
            txtDVT.aaText = ""

            pnlTaoMon.Visible = False
            txtDishID.aaLoadData = objDanhMuc.GetCodeName_HangHoa_ThanhPham
        Catch ex As Exception
            ' On failure the inputs are cleared as on success, but pnlTaoMon stays open.
            obj.RollBackTransaction()

            txtMaHang.aaText = ""
            txtTenHang_V.aaText = ""
            txtTenHang_E.aaText = ""
            txtDVT.aaText = ""
            MsgBox("Lỗi thêm món:" & ex.Message, MsgBoxStyle.Information, "Thong Bao")
        End Try
    End Sub
    ''' <summary>
    ''' No Handles clause, so this runs only if wired elsewhere. It opens cell (1, 2) of gPrice for
    ''' editing and ignores any error.
    ''' </summary>
    Private Sub cboDishGroup_aaItemSelected(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            gPrice.StartEditing(1, 2)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' One drag handler pair serves six panels. kt marks a drag in progress, and pnl_x/pnl_y hold
    ''' the press point inside the panel.
    ''' </summary>
    Private Sub pnlTaoMon_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTaoMon.MouseDown, pnlMoRong.MouseDown, pnlTraMon.MouseDown, pnlGopBan.MouseDown, pnlTienGio.MouseDown, panTheVip.MouseDown
        kt = True
        pnl_y = e.Y
        pnl_x = e.X
    End Sub
    Private Sub pnlTaoMon_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTaoMon.MouseMove, pnlMoRong.MouseMove, pnlTraMon.MouseMove, pnlGopBan.MouseMove, pnlTienGio.MouseMove, panTheVip.MouseMove
        If kt Then
            ' e.X and e.Y are relative to the panel, so moving by the difference keeps the cursor
            ' on the same spot. Pressing at (10,5) and moving to (14,8) shifts the panel 4 right
            ' and 3 down.
            sender.Top += e.Y - pnl_y
            sender.Left += e.X - pnl_x
        End If
    End Sub
    Private Sub pnlTaoMon_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTaoMon.MouseUp, pnlMoRong.MouseUp, pnlTraMon.MouseUp, pnlGopBan.MouseUp, pnlTienGio.MouseUp, panTheVip.MouseUp
        kt = False
    End Sub
    ''' <summary>
    ''' Storing the position at hide time lets the panel reopen where it was left, as lnkTienGio
    ''' does with TinhGio_x/TinhGio_y.
    ''' </summary>
    Private Sub pnlGopBan_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlGopBan.VisibleChanged
        If Not pnlGopBan.Visible Then
            GopBan_x = pnlGopBan.Left
            GopBan_y = pnlGopBan.Top
        End If
    End Sub
    Private Sub pnlTaoMon_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTaoMon.VisibleChanged
        If Not pnlTaoMon.Visible Then
            TaoMon_x = pnlTaoMon.Left
            TaoMon_y = pnlTaoMon.Top
        End If
    End Sub
    Private Sub pnlMoRong_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlMoRong.VisibleChanged
        If Not pnlMoRong.Visible Then
            MoRong_x = pnlMoRong.Left
            MoRong_y = pnlMoRong.Top
        End If
    End Sub
    Private Sub pnlTraMon_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTraMon.VisibleChanged
        If Not pnlTraMon.Visible Then
            TraMon_x = pnlTraMon.Left
            TraMon_y = pnlTraMon.Top
        End If
    End Sub
    ''' <summary>
    ''' Row order in dtPosition is fixed: 0 pnlGopBan, 1 pnlTaoMon, 2 pnlMoRong, 3 pnlTraMon, 4
    ''' pnlTienGio, 5 panTheVip, 6 pnlSoLuongTra. Any error is swallowed so closing still proceeds.
    ''' </summary>
    Private Sub CF01F_SaleInvoice_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            dtPosition.Rows(0)("X") = pnlGopBan.Location.X : dtPosition.Rows(0)("Y") = pnlGopBan.Location.Y
            dtPosition.Rows(1)("X") = pnlTaoMon.Location.X : dtPosition.Rows(1)("Y") = pnlTaoMon.Location.Y
            dtPosition.Rows(2)("X") = pnlMoRong.Location.X : dtPosition.Rows(2)("Y") = pnlMoRong.Location.Y
            dtPosition.Rows(3)("X") = pnlTraMon.Location.X : dtPosition.Rows(3)("Y") = pnlTraMon.Location.Y
            dtPosition.Rows(4)("X") = pnlTienGio.Location.X : dtPosition.Rows(4)("Y") = pnlTienGio.Location.Y
            dtPosition.Rows(5)("X") = panTheVip.Location.X : dtPosition.Rows(5)("Y") = panTheVip.Location.Y
            dtPosition.Rows(6)("X") = pnlSoLuongTra.Location.X : dtPosition.Rows(6)("Y") = pnlSoLuongTra.Location.Y
            ' WriteSchema stores column types with the data so the file can be read back typed.
            dtPosition.WriteXml(Application.StartupPath & "\Position.xml", XmlWriteMode.WriteSchema)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves only when the cursor enters the GhiChu column and dtReturn_Item has pending changes.
    ''' With no changes, GetChanges returns Nothing, the exception is swallowed and nothing is
    ''' saved.
    ''' </summary>
    Private Sub gReturn_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles gReturn.RowColChange
        Try
            Dim sCol As String = gReturn.Cols(gReturn.Col).Name
            If sCol.ToLower = "GhiChu".ToLower Then
                If dtReturn_Item.GetChanges.Rows.Count > 0 Then
                    TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                    GetControlText(drInfo, Me)
                    SaveInvoiceTemp(False)
                    AfterToSave_InvoiceTemp(0)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Chọn món"
    ''' <summary>
    ''' Clicking a group row flips its expanded state. Clicks on item rows do nothing here.
    ''' </summary>
    Private Sub gDish_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gDish.MouseClick
        Try
            If gDish.Row < 0 Then Exit Sub
            Dim row As Row = gDish.Rows(gDish.Row)
            If row.IsNode Then
                If row.Node.Expanded = False Then
                    row.Node.Expanded = True
                Else
                    row.Node.Expanded = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message)
        End Try
    End Sub
    Private Sub gTable_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gTable.MouseClick
        Try
            If gTable.Row < 0 Then Exit Sub
            Dim row As Row = gTable.Rows(gTable.Row)
            If row.IsNode Then
                If row.Node.Expanded = False Then
                    row.Node.Expanded = True
                Else
                    row.Node.Expanded = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Group rows are skipped. Item rows get lblGia filled as "code - name, " followed by
    ''' "price-list name: price" for each row of dtPriceCol.
    ''' </summary>
    Private Sub gDish_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gDish.Click
        Try
            If gDish.Row < 0 OrElse (gDish.Row > 0 AndAlso gDish.Rows(gDish.Row).IsNode) Then
                Exit Sub
            End If
            Dim row As Row = gDish.Rows(gDish.Row)
            If row.IsNode Then Exit Sub
            dtListPrice = MdBanHang.GetListPrice(gDish.Item(gDish.Row, "MaHang"), lg)
            If dtListPrice.Rows.Count = 0 Then Exit Sub
            Dim Text As String = dtListPrice.Rows(0)("MaHang") & " - " & dtListPrice.Rows(0)("TenHang") + ", "
            Dim strApplyPrice As String = "0"
            For i As Int32 = 0 To dtPriceCol.Rows.Count - 1
                ' An empty price cell shows "0". Other prices use thousands separators, so 25000
                ' shows as 25,000.
                If dtListPrice.Rows(0).Item(dtPriceCol.Rows(i)("MaBG")).ToString.Length = 0 Then
                    strApplyPrice = "0"
                Else
                    strApplyPrice = Format(dtListPrice.Rows(0).Item(dtPriceCol.Rows(i)("MaBG")), "#,##0").ToString
                End If
                Text += dtPriceCol.Rows(i)("TenBG_V") & ": " & strApplyPrice & ", "
            Next
            ' Drops the trailing ", " added after the last entry.
            lblGia.Text = Text.Substring(0, Text.Length - 2)
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the area and table grid first, then recolours tables by their order state.
    ''' </summary>
    Private Sub LnkRefresh_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkRefresh.LinkClicked
        SetupGridAreaAndTable()
        FillColorGridTable_IsOrder()
    End Sub
#End Region

#Region "Thanh toán"

    Private Sub txtField4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtField4.GotFocus
    End Sub
    ''' <summary>
    ''' Runs on Validated of txtField4, not on text change. When the payment exceeds the total,
    ''' change = payment − total and advance = total: paying 500,000 on 420,000 gives 80,000 change.
    ''' Otherwise change is 0 and advance equals the payment.
    ''' </summary>
    Private Sub txtTienKhachDua_aaTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtField4.Validated
        Try
            ' A non-numeric entry makes CDbl throw. The exception is swallowed and both fields
            ' keep their old values.
            If txtField4.aaText.Length > 0 AndAlso Not txtField4.aaText = "0" AndAlso CDbl(txtField4.aaText) > CDbl(txtTongTien.aaText) Then
                txtTienTraLai.aaText = CDbl(txtField4.aaText) - CDbl(txtTongTien.aaText)
                txtTamUng.aaText = txtTongTien.aaText
                Exit Sub
            End If
            txtTienTraLai.aaText = 0
            txtTamUng.aaText = txtField4.aaText
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Check Click"

    ''' <summary>
    ''' Starts at the first non-fixed row and collapses every group node, leaving only group headers
    ''' visible.
    ''' </summary>
    Private Sub btnGomNhom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGomNhom.Click
        Try
            Dim row As Row
            For i As Integer = gDish.Rows.Fixed To gDish.Rows.Count - 1
                row = gDish.Rows(i)
                If row.IsNode.Equals(True) Then row.Node.Expanded = False
            Next
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message)
        End Try
    End Sub
    Private Sub btnHienThiMon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHienThiMon.Click
        Try
            Dim row As Row
            For i As Integer = gDish.Rows.Fixed To gDish.Rows.Count - 1
                row = gDish.Rows(i)
                If row.IsNode.Equals(True) Then row.Node.Expanded = True
            Next
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' A room must be chosen in txtID1 first. On Yes, the current date, hour and minute go into
    ''' both entry-time field sets and the label, and the invoice is then recalculated and saved.
    ''' </summary>
    Private Sub chkTinhGio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTinhGio.Click
        If txtID1.aaText = "" Then
            MsgBox("Bạn chưa chọn phòng, nhấp chuột vào phòng để chọn!")
            chkTinhGio.Checked = False
        Else
            If MsgBox("Bạn có muốn bắt đầu tính tiền giờ không?", MsgBoxStyle.YesNo, "Thong Bao") = MsgBoxResult.Yes Then
                chkTinhGio.Checked = True
                ' Once started, the checkbox stays enabled only when LnkChoXoaTienGio is enabled.
                chkTinhGio.Enabled = LnkChoXoaTienGio.Enabled
                dtpNgayVao.aaValue = Now
                txtGioVao.aaText = Now.Hour
                txtPhutVao.aaText = Now.Minute
                dtpNgayVao1.aaValue = dtpNgayVao.aaValue
                txtGioVao1.aaText = txtGioVao.aaText
                txtPhutVao1.aaText = txtPhutVao.aaText
                ' Hour and minute are not zero-padded, so 9:05 shows as 9:5.
                lblNgayGioVao.Text = "Ngày giờ vào: " & Format(dtpNgayVao.aaValue, "dd/MM/yyyy") & "   " & txtGioVao.aaText & ":" & txtPhutVao.aaText
                TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                GetControlText(drInfo, Me)
                SaveInvoiceTemp(False)
                AfterToSave_InvoiceTemp(0)
            Else
                chkTinhGio.Checked = False
            End If
        End If

    End Sub
#End Region

#Region "Click Panel"
    ''' <summary>
    ''' Saved coordinates of (0,0) mean no stored position, so the panel is centred. With a 1000×700
    ''' form and a 400×300 panel, it lands at (300,200).
    ''' </summary>
    Private Sub lnkTienGio_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTienGio.LinkClicked
        If TinhGio_x = 0 And TinhGio_y = 0 Then
            pnlTienGio.Location = New System.Drawing.Point(Me.Width / 2 - pnlTienGio.Width / 2, Me.Height / 2 - pnlTienGio.Height / 2)
        Else
            pnlTienGio.Top = TinhGio_y
            pnlTienGio.Left = TinhGio_x
        End If
        pnlTienGio.BringToFront()
        ' Toggles the panel, so the same link both opens and closes it.
        pnlTienGio.Visible = Not pnlTienGio.Visible
    End Sub
    Private Sub LinkLabel6_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked
        pnlTienGio.Visible = Not pnlTienGio.Visible
    End Sub
#End Region
End Class
