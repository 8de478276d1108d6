' Loads a bill onto the sales form and prints its kitchen, returned-item and payment slips with
' FastReport, and manages the grouped table grid. When the split-table form raises its reload
' event, the bills are reloaded into the shared tables dtInfo, dtItem, dtReturnInfo and
' dtReturnItem, and the controls and grids are refilled from them. Each print routine builds a
' DataSet from lookup calls and gives it to an .frx template. With EditPhieu set, that template
' opens in the designer or a preview. Otherwise it prints silently to the configured printer, once
' per configured copy count.
Imports sys_Utility.sys_Utility
Imports sys_InheritsForm
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms

Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

#Region "data info"

#End Region

#Region "Dau trang"
    ''' <summary>
    ''' Reloads after the split-table form changes bills. MaPhieu2 is loaded first when non-empty
    ''' and MaPhieu is loaded last, so every check below reads dtInfo after the MaPhieu call. The
    ''' refresh at the end runs even when no bill row came back.
    ''' </summary>
    Private Sub fTachBan_aaReloadChungTu(ByVal MaPhieu As String, ByVal MaPhieu2 As String, ByVal MaKV As String, ByVal TenKV As String, ByVal MaBan As String) Handles fTachBan.aaReloadChungTu
        If MaPhieu2 <> "" Then
            GetData(MaPhieu2, dtInfo, dtItem, dtReturnInfo, dtReturnItem, True)
        End If

        GetData(MaPhieu, dtInfo, dtItem, dtReturnInfo, dtReturnItem, True)

        ' Everything that fills the controls runs only when the reload returned a bill row. An
        ' empty result leaves the controls as they were.
        If dtInfo.Rows.Count > 0 Then
            mode = CStatus_Form.Status_Form.Edit
            SetDataControl()
            txtAreaName.aaText = TenKV
            txtTienTraLai.aaText = 0
            SetColorTable(iTableRow, iTableCol, drInfo("TrangThai"))
            ' Status 2 locks the service fee and discount fields, so they are editable only if the
            ' link for editing discounts after printing is enabled. Any other status always
            ' unlocks them.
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

            If txtMaTheVip.aaText.Trim.Length > 0 Then
                ' Single quotes are doubled so a card code that contains a quote cannot break the
                ' DataTable.Select filter. If no card matches, the customer fields keep their
                ' previous values.
                Dim drDSTheVip As DataRow() = dtDSTheVip.Select("MaThe='" & txtMaTheVip.aaText.Replace("'", "''") & "'")
                If drDSTheVip.Length > 0 Then
                    txtTenKH1.aaText = drDSTheVip(0)("TenKH").ToString
                    txtDiaChi1.aaText = drDSTheVip(0)("DiaChi").ToString
                    txtDienThoai1.aaText = drDSTheVip(0)("DienThoai").ToString
                    dtpNgayPhatHanh.aaValue = drDSTheVip(0)("NgayPhatHanh")
                    dtpNgayHetHan.aaValue = drDSTheVip(0)("NgayHetHan")
                    chkSuDung01.aaChecked = drDSTheVip(0)("SuDung")
                    txtMucChietKhau.aaText = drDSTheVip(0)("MucChietKhau").ToString
                    txtDiemTichLuy.aaText = drDSTheVip(0)("DiemTichLuy").ToString
                End If
            Else
                ' With no card code, the customer fields are reset to blanks, zero amounts and a
                ' 1900-01-01 placeholder date.
                txtTenKH1.aaText = ""
                txtDiaChi1.aaText = ""
                txtDienThoai1.aaText = ""
                dtpNgayPhatHanh.aaValue = New DateTime(1900, 1, 1)
                dtpNgayHetHan.aaValue = New DateTime(1900, 1, 1)
                chkSuDung01.aaChecked = False
                txtMucChietKhau.aaText = 0
                txtDiemTichLuy.aaText = 0
            End If

            ' In hourly billing mode, the entry time is shown, and a bill with status 2 disables
            ' the whole form.
            If isTinhTienGio = 1 Then
                lblNgayGioVao.Text = "Ngày giờ vào: " & Format(dtpNgayVao.aaValue, "dd/MM/yyyy") & " " & txtGioVao.aaText & ":" & txtPhutVao.aaText
                chkTinhGio.Enabled = False
                If txtTrangThai.aaText = 2 Then
                    SetEnableControl(False, Me)
                Else
                    SetEnableControl(True, Me)
                End If
            End If
            chkTinhGio.Enabled = False
            ' Redraw is suspended while both grids are rebound and formatted, and it is turned
            ' back on only after both are done.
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
        LnkRefresh_LinkClicked(Nothing, Nothing)
    End Sub
#End Region

#Region " Ban hang"



#Region " Phieu tra mon"
    ''' <summary>
    ''' Prints kitchen tickets once for each printer that GetListPrinter returns for this bill. Each
    ''' printer gets only the lines that GetData_InCheBien filters for it. Returns True if at least
    ''' one printer had lines. A printer row with no printer name stops the whole run with a message
    ''' and returns False, after any earlier printers have already printed.
    ''' </summary>
    Function WriteXML_PhieuCheBien(ByVal EditPhieu As Boolean) As Boolean
        Try

            Dim dtPrint As DataTable = GetListPrinter(txtID1.aaText)
            Dim i As Integer = 0
            Dim bln As Boolean = False
            ' Printed stays set across all printers and copies, so the kitchen print counter rises
            ' by exactly one per call that prints anything.
            Dim Printed As Boolean = False
            Me.Cursor = Cursors.WaitCursor
            Dim dtCompany As New DataTable
            For Each drPrint As DataRow In dtPrint.Rows
                Dim Detail As New DataTable
                Dim report As New DataTable
                If IsDBNull(drPrint("MayIn")) Then
                    MsgBox("Bạn cần thiết lập máy in cho nhóm món!")
                    Me.Cursor = Cursors.Default
                    Return False
                End If
                ' Mode 0 with an empty printer fetches the header. Row 0 is written just below, so
                ' the header must come back with at least one row.
                GetData_InCheBien(report, txtID1.aaText, lg, 0, "")
                report.Columns.Add("MayIn")
                ' Keeps only the text after the last backslash of the printer path. For example, a
                ' share path ending in "\Kitchen1" is stored as "Kitchen1".
                report.Rows(0)("MayIn") = drPrint("MayIn").Split("\")(drPrint("MayIn").Split("\").Length - 1)
                ' Mode 1 with the printer name fetches only the lines routed to this printer. A
                ' printer with no lines produces no ticket.
                GetData_InCheBien(Detail, txtID1.aaText, lg, 1, drPrint("MayIn"))
                GetCompany_Info(dtCompany)
                dtCompany.TableName = "Company"


                If Detail.Rows.Count > 0 Then
                    bln = True
                    Dim rp As FastReport.Report
                    Dim ds As New DataSet
                    ds.Clear()
                    ds.Tables.Add(report)
                    ds.Tables.Add(Detail)
                    ds.Tables.Add(dtCompany)
                    Dim pathReport As String
                    rp = New FastReport.Report
                    ' EditPhieu opens the template in the FastReport designer with the data
                    ' attached, instead of printing.
                    If EditPhieu Then
                        pathReport = Application.StartupPath & "\BaoCao\Reports\rptPhieuCheBien.frx"
                        rp.Load(pathReport)
                        rp.RegisterData(ds)
                        For i = 0 To ds.Tables.Count - 1
                            rp.GetDataSource(ds.Tables(i).TableName).Enabled = True
                        Next
                        rp.Design()
                    Else
                        ' Prints SoLanInCheBien copies. The template is reloaded and the data
                        ' re-registered before each copy, and ShowDialog is off so that no printer
                        ' prompt appears.
                        For n As Integer = 1 To SoLanInCheBien
                            pathReport = Application.StartupPath & "\BaoCao\Reports\rptPhieuCheBien.frx"
                            rp.Load(pathReport)
                            rp.RegisterData(ds)
                            For i = 0 To ds.Tables.Count - 1
                                rp.GetDataSource(ds.Tables(i).TableName).Enabled = True
                            Next
                            rp.PrintSettings.Printer = drPrint("MayIn").ToString
                            rp.PrintSettings.ShowDialog = False
                            rp.Print()
                            If Printed = False Then
                                txtSoLanInCheBien.aaText = CInt(txtSoLanInCheBien.aaText) + 1
                                Printed = True
                            End If
                        Next
                    End If
                    rp.Dispose()

                End If

            Next
            Me.Cursor = Cursors.Default
            Return bln
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Prints returned-item slips for each printer in the same way as the kitchen tickets. Here
    ''' mode 0 gives the header and mode 1 with the printer gives that printer's lines, and a
    ''' printer with no lines is skipped. Errors are shown in a message box and not rethrown, and
    ''' this routine does not change the cursor.
    ''' </summary>
    Sub WriteXML_PhieuTraMon(ByVal EditPhieu As Boolean)
        Try
            Dim dtPrint As DataTable = GetListPrinter(txtID1.aaText)
            Dim i As Integer = 0
            Dim bln As Boolean = False

            Dim dtCompany As New DataTable
            For Each drPrint As DataRow In dtPrint.Rows
                Dim Detail As New DataTable
                Dim report As New DataTable
                If IsDBNull(drPrint("MayIn")) Then
                    MsgBox("Bạn cần thiết lập máy in cho nhóm món!")
                    ' A printer row with no name ends the whole routine, so printers after it are
                    ' not printed.
                    Exit Sub
                End If
                Detail = GetReport_HoaDonBan_TraHang(txtID1.aaText, lg, 0, "")
                report = GetReport_HoaDonBan_TraHang(txtID1.aaText, lg, 1, drPrint("MayIn"))
                GetCompany_Info(dtCompany)
                dtCompany.TableName = "Company"

                If report.Rows.Count > 0 Then
                    Dim rp As FastReport.Report
                    Dim ds As New DataSet
                    ds.Clear()
                    ds.Tables.Add(Detail)
                    ds.Tables.Add(report)
                    ds.Tables.Add(dtCompany)
                    Dim pathReport As String
                    rp = New FastReport.Report
                    If EditPhieu Then
                        pathReport = Application.StartupPath & "\BaoCao\Reports\rptTraMon.frx"
                        rp.Load(pathReport)
                        rp.RegisterData(ds)
                        For i = 0 To ds.Tables.Count - 1
                            rp.GetDataSource(ds.Tables(i).TableName).Enabled = True
                        Next
                        rp.Design()
                    Else
                        ' Prints SoLanInTraMon copies, and reloads the template for each copy.
                        For n As Integer = 1 To SoLanInTraMon
                            pathReport = Application.StartupPath & "\BaoCao\Reports\rptTraMon.frx"
                            rp.Load(pathReport)
                            rp.RegisterData(ds)
                            For i = 0 To ds.Tables.Count - 1
                                rp.GetDataSource(ds.Tables(i).TableName).Enabled = True
                            Next
                            rp.PrintSettings.Printer = drPrint("MayIn").ToString
                            rp.PrintSettings.ShowDialog = False
                            rp.Print()
                        Next
                    End If
                    rp.Dispose()
                End If
            Next
        Catch ex As Exception
            MsgBox("Lỗi:" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the payment slip from the bill header (dtDetail), its lines, hourly charges, company
    ''' info and format settings, then previews or prints it. Returns Nothing when there are no
    ''' lines and hourly billing is off. It also returns False after opening a preview, and True
    ''' after printing.
    ''' </summary>
    Function WriteXML_PhieuThanhToan(ByVal EditPhieu As Boolean) As Boolean
        Try
            Dim dtDetail As New DataTable
            Dim dtReportKQLMTaiBan As New DataTable
            Dim ds As New DataSet
            Me.Cursor = Cursors.WaitCursor
            ' The slip goes to the printer set for the bill's area. An empty result leaves the
            ' template's own printer in place.
            Dim printerCB As String = GetPrinter_Area(txtMaKV.aaText)
            Getdata_Report(dtDetail, txtID1.aaText, lg, 0, 0)
            Getdata_Report(dtReportKQLMTaiBan, txtID1.aaText, lg, 1, 1)

            Dim dtTinhGio As DataTable = GetData_TienGio(txtID1.aaText, lg, 1)

            If dtReportKQLMTaiBan.Rows.Count = 0 And isTinhTienGio = 0 Then
                Me.Cursor = Cursors.Default
                Return Nothing
            End If
            ' A blank row keeps row 0 available. Its DBNull amounts then read as 0 in the checks
            ' below.
            If dtDetail.Rows.Count = 0 Then
                Dim drNew As DataRow = dtDetail.NewRow
                dtDetail.Rows.Add(drNew)
            End If

            dtDetail.Columns.Add("TongCong")
            dtDetail.Columns.Add("TienBangChu")
            ' Builds the totals text one line at a time. The total always comes first. Then each
            ' fee, discount and VAT line is added only when that amount is non-zero, and the
            ' payable total is added only if at least one of them was added. For example,
            ' TotalAmount 100000 and DiscAmount 10000 give a total line of 100,000, a discount
            ' line of 10,000 and a payable line with TotalPayment.
            Dim tongcong As String = ""
            Dim TongTien As Double = IIf(IsDBNull(dtDetail.Rows(0)("TotalAmount")), 0, dtDetail.Rows(0)("TotalAmount"))
            tongcong = strThanhTien & " " & Format(TongTien, "#,##0") & vbNewLine
            If IIf(IsDBNull(dtDetail.Rows(0)("CostAmount")), 0, dtDetail.Rows(0)("CostAmount")) <> 0 Then
                tongcong = tongcong & strPhiPhucVu & " " & Format(dtDetail.Rows(0)("CostAmount"), "#,##0") & vbNewLine
            End If
            If IIf(IsDBNull(dtDetail.Rows(0)("DiscAmount")), 0, dtDetail.Rows(0)("DiscAmount")) <> 0 Then
                tongcong = tongcong & strGiamGia & " " & Format(dtDetail.Rows(0)("DiscAmount"), "#,##0") & vbNewLine
            End If
            If IIf(IsDBNull(dtDetail.Rows(0)("VATAmount")), 0, dtDetail.Rows(0)("VATAmount")) <> 0 Then
                tongcong = tongcong & strThue & " " & Format(dtDetail.Rows(0)("VATAmount"), "#,##0") & vbNewLine
            End If
            If IIf(IsDBNull(dtDetail.Rows(0)("CostAmount")), 0, dtDetail.Rows(0)("CostAmount")) <> 0 Or _
                IIf(IsDBNull(dtDetail.Rows(0)("DiscAmount")), 0, dtDetail.Rows(0)("DiscAmount")) <> 0 Or _
                IIf(IsDBNull(dtDetail.Rows(0)("VATAmount")), 0, dtDetail.Rows(0)("VATAmount")) <> 0 Then
                tongcong = tongcong & strTongTienPhaiTra & " " & Format(dtDetail.Rows(0)("TotalPayment"), "#,##0") & vbNewLine
            End If
            ' With debt recording on, Field4 is used only when it is greater than TotalPayment.
            ' The remainder is TotalPayment minus Field4, so Field4 500000 against TotalPayment
            ' 420000 prints -80,000. Otherwise a non-zero deposit on the form prints PaidAmount
            ' and TotalPayment minus PaidAmount.
            If GhiNhanCongNo = 1 Then
                If Not IsDBNull(dtDetail.Rows(0)("Field4")) AndAlso (dtDetail.Rows(0)("Field4") <> 0) AndAlso (CDbl(dtDetail.Rows(0)("Field4")) - dtDetail.Rows(0)("TotalPayment")) > 0 Then
                    tongcong = tongcong & strDatCoc & " " & Format(CDbl(dtDetail.Rows(0)("Field4")), "#,##0") & vbNewLine
                    Dim TienTraLai As Double = dtDetail.Rows(0)("TotalPayment") - CDbl(dtDetail.Rows(0)("Field4"))
                    tongcong = tongcong & strConLai & " " & Format(TienTraLai, "#,##0") & vbNewLine
                Else
                    If CDbl(txtField4.aaText) <> 0 Then
                        tongcong = tongcong & strDatCoc & " " & Format(dtDetail.Rows(0)("PaidAmount"), "#,##0") & vbNewLine
                        Dim TienTraLai As Double = dtDetail.Rows(0)("TotalPayment") - dtDetail.Rows(0)("PaidAmount")
                        tongcong = tongcong & strConLai & " " & Format(TienTraLai, "#,##0") & vbNewLine
                    End If
                End If
            End If

            ' tongcong always holds at least the first total line, so Length - 2 is never
            ' negative. This drops the final line break.
            dtDetail.Rows(0)("TongCong") = tongcong.Substring(0, tongcong.Length - vbNewLine.Length)
            ' The amount in words comes from the form's total textbox, not from dtDetail, and
            ' CULng needs it to be a non-negative whole number.
            dtDetail.Rows(0)("TienBangChu") = sys_Utility.sys_Utility.DocSoRaChu(CULng(txtTongTien.aaText))
            ' ThamSo is a one-row table that passes the date and number formats to the template.
            Dim dt As New DataTable
            dt.Columns.Add("FormatDate")
            dt.Columns.Add("FormatNumReport")
            Dim dr As DataRow = dt.NewRow
            dr("FormatDate") = FormatDate
            dr("FormatNumReport") = formatNumReport
            dt.Rows.Add(dr)
            dt.TableName = "ThamSo"
            LaydtTinhTienGio(dtTinhGio)

            Dim dtcompany As New DataTable
            GetCompany_Info(dtcompany)

            ds.Tables.Add(dtDetail)
            ds.Tables.Add(dtReportKQLMTaiBan)
            ds.Tables.Add(dtcompany)
            ds.Tables.Add(dt)


            Dim dtTienGio As New DataTable
            ' dtTinhGio1 is added as a copy named TienGio only when it is set. A DataTable can
            ' belong to only one DataSet, and the copy keeps the field's own table out of this
            ' one.
            If Not dtTinhGio1 Is Nothing Then
                dtTienGio = dtTinhGio1.Copy
                dtTienGio.TableName = "TienGio"
                ds.Tables.Add(dtTienGio)
            End If

            If EditPhieu Then
                ' EditPhieu opens a preview form over the DataSet instead of printing, and returns
                ' False.
                Dim frm As New POSReport.frmReport(ds, "S04F_HoaDonBan", obj, lg)
                frm.Show()
                Me.Cursor = Cursors.Default
                Return False
            Else
                Using rp As New FastReport.Report
                ' Prints SoLanInPhieu copies of the template named by PhieuTTMacDinh. The Using
                ' block disposes the report even if printing throws.
                For n As Integer = 1 To SoLanInPhieu
                    Dim pathReport As String
                    pathReport = Application.StartupPath & "\BaoCao\Reports\" & PhieuTTMacDinh
                    rp.Load(pathReport)
                    rp.RegisterData(ds)
                    For i As Integer = 0 To ds.Tables.Count - 1
                        rp.GetDataSource(ds.Tables(i).TableName).Enabled = True

                    Next
                    If printerCB <> "" Then rp.PrintSettings.Printer = printerCB
                    rp.PrintSettings.ShowDialog = False
                    rp.Print()
                Next
                End Using
            End If
            Me.Cursor = Cursors.Default
            Return True
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Throw ex
        End Try
    End Function
#End Region


#End Region

#Region "Ham ma dung de tinh toan dau trang"
#End Region

    ''' <summary>
    ''' After each rebind, the grid inserts outline nodes that group rows by column 2 at level 0.
    ''' AggregateEnum.None adds no totals, so each node's caption is just the group value, using
    ''' "{0}". Tree.Show(1) then sets how far the outline is expanded.
    ''' </summary>
    Private Sub gTable_AfterDataRefresh(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles gTable.AfterDataRefresh
        Try

            Dim strFormat As String = "{0}"
            gTable.Subtotal(AggregateEnum.None, 0, 2, 8, strFormat)
            gTable.Tree.Show(1)
        Catch ex As Exception
            MessageBox.Show("Lỗi." & vbCrLf & ex.Message, _
                "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub gTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gTable.Click
        Try
            ' The highlight colour is reset on every click. Any error here is silently ignored.
            gTable.Styles.Highlight.BackColor = Color.Chocolate

        Catch ex As Exception

        End Try
    End Sub

    Private Sub gTable_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gTable.MouseClick
        Try
            ' A negative Row means no current row, so there is nothing to toggle.
            If gTable.Row < 0 Then Exit Sub
            Dim rowSelect As C1.Win.C1FlexGrid.Row = gTable.Rows.Item(gTable.Row)
            Dim Node As C1.Win.C1FlexGrid.Node
            ' Only outline node rows toggle between expanded and collapsed. Ordinary data rows are
            ' left alone.
            If rowSelect.IsNode Then
                Node = rowSelect.Node

                If Not Node.Expanded Then
                    Node.Expanded = True
                Else
                    Node.Expanded = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, _
                 "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
