' Prints the current invoice (txtID1) through FastReport templates loaded from the BaoCao\Reports
' folder under the startup path, always silently with no print dialog and repeated a configured
' number of times. WriteXML_PhieuThanhToan sends one template to the printer of the form's area.
' WriteXML_PhieuCheBien and WriteXML_PhieuTraMon print once per row of GetListPrinter, with the
' detail filtered by that row's MayIn printer. MergeData_Area lays table codes out five per row
' for each area. GetControlText and SetControlText copy values between one DataRow and the form's
' control tree, matching each control to the column named by its name minus the first three
' characters.
Imports sg_Controls
Imports System.Windows.Forms
Imports S00_DanhMuc.DM_ChuongTrinh
Imports sys_Utility
Imports S04_BanHang.MdBanHang
Imports System
Imports sys_ConData
Imports S04_BanHang.HoaDonBan
Imports S04_BanHang.S04F_GhiNhanDoanhSoBan
Imports FastReport
Imports POSReport
Imports sys_Counter
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports SC = C1.Win.C1FlexGrid
Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4
   
    ''' <summary>
    ''' Loads a header table (modes 0,0) and a detail table (modes 1,1) for the invoice, builds the
    ''' totals text into the header, then adds company info, format parameters and the optional
    ''' TienGio table to one DataSet for the template named by PhieuTTMacDinh.
    ''' </summary>
    Public Function WriteXML_PhieuThanhToan() As Boolean
        Try
            Dim dtIn1, dtData As New DataTable
            Dim ds As New DataSet
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            Dim gPrinter As String = GetPrinter_Area(txtMaKV.aaText)
            Getdata_Report(dtIn1, txtID1.aaText, lg, 0, 0)
            Getdata_Report(dtData, txtID1.aaText, lg, 1, 1)
            Dim dr As DataRow
            ' With no detail rows nothing is printed and the function returns the Boolean default,
            ' False.
            If dtData.Rows.Count = 0 Then
                Me.Cursor = Windows.Forms.Cursors.Default
                Exit Function
            End If
            ' An empty header still gets one blank row so the Rows(0) reads below work. Its DBNull
            ' amounts count as 0 in the IIf checks.
            If dtIn1.Rows.Count = 0 Then
                dr = dtIn1.NewRow
                dtIn1.Rows.Add(dr)
            End If
            ' TongCong carries the whole multi-line totals block as one string, each line ending
            ' in vbCrLf.
            dtIn1.Columns.Add("TongCong")
            Dim Strtemp As String = ""
            Dim Amount As Double = IIf(IsDBNull(dtIn1.Rows(0)("TotalAmount")), 0, dtIn1.Rows(0)("TotalAmount"))
            Strtemp = strThanhTien & " " & Format(Amount, "#,##0") & vbCrLf
            If IIf(IsDBNull(dtIn1.Rows(0)("CostAmount")), 0, dtIn1.Rows(0)("CostAmount")) <> 0 Then
                Strtemp &= strPhiPhucVu & " " & Format(dtIn1.Rows(0)("CostAmount"), "#,##0") & vbCrLf
            End If
            If IIf(IsDBNull(dtIn1.Rows(0)("DiscAmount")), 0, dtIn1.Rows(0)("DiscAmount")) <> 0 Then
                Strtemp &= strGiamGia & " " & Format(dtIn1.Rows(0)("DiscAmount"), "#,##0") & vbCrLf
            End If
            If IIf(IsDBNull(dtIn1.Rows(0)("VATAmount")), 0, dtIn1.Rows(0)("VATAmount")) <> 0 Then
                Strtemp &= strThue & " " & Format(dtIn1.Rows(0)("VATAmount"), "#,##0") & vbCrLf
            End If

            ' The payable-total line is added only when service cost, discount or VAT is nonzero,
            ' so a plain invoice shows just the amount line.
            If IIf(IsDBNull(dtIn1.Rows(0)("CostAmount")), 0, dtIn1.Rows(0)("CostAmount")) <> 0 _
            Or IIf(IsDBNull(dtIn1.Rows(0)("DiscAmount")), 0, dtIn1.Rows(0)("DiscAmount")) <> 0 _
             Or IIf(IsDBNull(dtIn1.Rows(0)("VATAmount")), 0, dtIn1.Rows(0)("VATAmount")) <> 0 Then
                Strtemp &= strTongTienPhaiTra & " " & Format(dtIn1.Rows(0)("TotalPayment"), "#,##0") & vbCrLf
            End If
            ' When GhiNhanCongNo is 1, deposit and remainder lines are added. Field4 is used when
            ' it exceeds TotalPayment: Field4 500,000 and TotalPayment 300,000 print a deposit of
            ' 500,000 and ConLai of -200,000.
            If GhiNhanCongNo = 1 Then
                If Not IsDBNull(dtIn1.Rows(0)("Field4")) AndAlso dtIn1.Rows(0)("Field4") <> 0 AndAlso CDbl(dtIn1.Rows(0)("Field4")) - dtIn1.Rows(0)("TotalPayment") > 0 Then
                    Strtemp &= strDatCoc & " " & Format(CDbl(dtIn1.Rows(0)("Field4")), "#,##0") & vbCrLf
                    Dim ConLai As Double = dtIn1.Rows(0)("TotalPayment") - CDbl(dtIn1.Rows(0)("Field4"))
                    Strtemp &= strConLai & " " & Format(ConLai, "#,##0") & vbCrLf
                Else
                    ' Otherwise a nonzero txtField4 on the form prints PaidAmount as the deposit:
                    ' TotalPayment 800,000 and PaidAmount 300,000 give ConLai 500,000. Text that
                    ' CDbl cannot parse throws and reaches the Catch.
                    If CDbl(txtField4.aaText) <> 0 Then
                        Strtemp &= strDatCoc & " " & Format(dtIn1.Rows(0)("PaidAmount"), "#,##0") & vbCrLf
                        Dim ConLai As Double = dtIn1.Rows(0)("TotalPayment") - dtIn1.Rows(0)("PaidAmount")
                        Strtemp &= strConLai & " " & Format(ConLai, "#,##0") & vbCrLf
                    End If
                End If
            End If
            dtIn1.Rows(0)("TongCong") = Strtemp
            ' ThamSo passes the module's date and number formats to the template as a one-row
            ' table.
            Dim dsCat = New DataTable
            dsCat.Columns.Add("FormatDate")
            dsCat.Columns.Add("FormatNumReport")
            dr = dsCat.NewRow
            dr("FormatDate") = MdBanHang.FormatDate
            dr("FormatNumReport") = MdBanHang.formatNumReport
            dsCat.Rows.Add(dr)
            dsCat.TableName = "ThamSo"
            ' LaydtTinhTienGio runs before dtTinhGio1 is read. A copy is added because a DataTable
            ' can belong to only one DataSet.
            LaydtTinhTienGio()
            Dim dt As New DataTable
            GetCompany_Info(dt)
            ds.Tables.Add(dtIn1)
            ds.Tables.Add(dtData)
            ds.Tables.Add(dt)
            ds.Tables.Add(dsCat)
            Dim dtTienGio As New DataTable
            If dtTinhGio1 IsNot Nothing Then
                dtTienGio = dtTinhGio1.Copy
                dtTienGio.TableName = "TienGio"
                ds.Tables.Add(dtTienGio)
            End If
            ' Each copy reloads the template, registers the DataSet and enables every table by
            ' name, so all tables reach the template on every pass.
            Using rpt As New FastReport.Report
            Dim Duongdantinh As String = ""
            For y As Integer = 1 To SoLanInPhieu
                Duongdantinh = Application.StartupPath & "\BaoCao\Reports\" & PhieuTTMacDinh
                rpt.Load(Duongdantinh)
                rpt.RegisterData(ds)
                For i As Integer = 0 To ds.Tables.Count - 1
                    rpt.GetDataSource(ds.Tables(i).TableName).Enabled = True
                Next
                ' An empty area printer leaves the report's own printer setting in place.
                If gPrinter <> "" Then rpt.PrintSettings.Printer = gPrinter
                rpt.PrintSettings.ShowDialog = False
                rpt.Print()
            Next
            End Using
            Me.Cursor = Windows.Forms.Cursors.Default
            Beep()
            Return True
        Catch ex As Exception
            ' The wait cursor is reset before the exception is passed to the caller.
            Me.Cursor = Windows.Forms.Cursors.Default
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Prints rptPhieuCheBien.frx once for each printer row that has detail lines. It returns True
    ''' only if at least one printer printed. A row with no MayIn stops the whole run with a message
    ''' and returns False, even after earlier printers have printed.
    ''' </summary>
    Public Function WriteXML_PhieuCheBien() As Boolean
        Try
            Dim dtPrinter = GetListPrinter(txtID1.aaText)
            Dim Check_Print As Boolean = False
            Dim ischangeSL As Boolean = False
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            For Each dr As DataRow In dtPrinter.Rows
                Dim dtData As New DataTable
                Dim dtData1 As New DataTable
                If IsDBNull(dr("MayIn")) Then
                    MsgBox("Bạn cần thiết lập máy in cho nhóm món!")
                    Me.Cursor = Windows.Forms.Cursors.Default
                    Return False
                End If
                ' The header is fetched again for each printer because dtData1 goes into that
                ' printer's own DataSet.
                GetData_InCheBien(dtData1, txtID1.aaText, lg, 0, "")
                dtData1.Columns.Add("MayIn")
                ' MayIn keeps only the text after the last backslash, so "\\PC01\P1" is shown as
                ' "P1". The header must have at least one row.
                dtData1.Rows(0)("MayIn") = dr("MayIn").Split("\")(dr("MayIn").Split("\").Length - 1)
                ' The detail is filtered by the full printer name. Printers with no lines for this
                ' invoice are skipped.
                GetData_InCheBien(dtData, txtID1.aaText, lg, 1, dr("MayIn"))
                If dtData.Rows.Count > 0 Then
                    Check_Print = True
                    Dim ds As New DataSet
                    ds.Tables.Add(dtData1)
                    ds.Tables.Add(dtData)
                    Using rpt As New FastReport.Report
                    Dim Duongdantinh As String = ""
                    For y As Integer = 1 To SoLanInCheBien
                        Duongdantinh = Application.StartupPath & "\BaoCao\Reports\" & "rptPhieuCheBien.frx"
                        rpt.Load(Duongdantinh)
                        rpt.RegisterData(ds)
                        For i As Integer = 0 To ds.Tables.Count - 1
                            rpt.GetDataSource(ds.Tables(i).TableName).Enabled = True
                        Next
                        rpt.PrintSettings.Printer = dr("MayIn").ToString
                        rpt.PrintSettings.ShowDialog = False
                        rpt.Print()
                        ' ischangeSL is declared outside the printer loop, so txtSoLanInCheBien
                        ' goes up by exactly one per call, whatever the number of printers or
                        ' copies.
                        If ischangeSL = False Then
                            txtSoLanInCheBien.aaText = CInt(txtSoLanInCheBien.aaText) + 1
                            ischangeSL = True
                        End If

                    Next
                    End Using
                End If
            Next
            Me.Cursor = Windows.Forms.Cursors.Default
            Beep()
            If Check_Print = False Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            Me.Cursor = Windows.Forms.Cursors.Default
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same per-printer pattern with rptTraMon.frx and SoLanInTraMon. Errors are shown in
    ''' a message instead of being rethrown, and a missing MayIn ends the sub after the message. The
    ''' cursor is not changed.
    ''' </summary>
    Public Sub WriteXML_PhieuTraMon()
        Try
            Dim dtPrinter = GetListPrinter(txtID1.aaText)
            Dim Check_Print As Boolean = False
            For Each dr As DataRow In dtPrinter.Rows
                Dim dtData As New DataTable
                Dim dtData1 As New DataTable
                Dim ds As New DataSet
                If IsDBNull(dr("MayIn")) Then
                    MsgBox("Bạn cần thiết lập máy in cho nhóm món!")
                    Exit Sub
                End If
                ' Mode 0 with an empty printer gives the shared table. Mode 1 with MayIn gives
                ' that printer's lines and decides whether it prints.
                dtData = GetReport_HoaDonBan_TraHang(txtID1.aaText, lg, 0, "")
                dtData1 = GetReport_HoaDonBan_TraHang(txtID1.aaText, lg, 1, CStr(dr("MayIn")))
                If dtData1.Rows.Count > 0 Then
                    ds.Tables.Add(dtData)
                    ds.Tables.Add(dtData1)
                    Using rpt As New FastReport.Report
                    Dim Duongdantinh As String = ""
                    For y As Integer = 1 To SoLanInTraMon
                        Duongdantinh = Application.StartupPath & "\BaoCao\Reports\" & "rptTraMon.frx"
                        rpt.Load(Duongdantinh)
                        rpt.RegisterData(ds)
                        For i As Integer = 0 To ds.Tables.Count - 1
                            rpt.GetDataSource(ds.Tables(i).TableName).Enabled = True
                        Next
                        rpt.PrintSettings.Printer = dr("MayIn").ToString
                        rpt.PrintSettings.ShowDialog = False
                        rpt.Print()
                    Next
                    End Using
                End If
            Next
            Beep()
        Catch ex As Exception
            MsgBox("Lỗi:" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Builds one or more rows per area, holding table codes in Col1..Col5 (column indexes 2..6).
    ''' An area with 7 tables A..G gives a row with A..E and a second row with F, G and empty
    ''' strings. An area with no tables still gets one row, with its Col values left DBNull.
    ''' </summary>
    Public Function MergeData_Area(ByVal dtTable As DataTable, ByVal dtArea As DataTable) As DataTable
        Try
            Dim dtReport As New DataTable
            dtReport.Columns.Add("MaKV")
            dtReport.Columns.Add("TenKV")
            dtReport.Columns.Add("Col1")
            dtReport.Columns.Add("Col2")
            dtReport.Columns.Add("Col3")
            dtReport.Columns.Add("Col4")
            dtReport.Columns.Add("Col5")
            Dim m As Integer = 0
            Dim n As Integer = 2
            For Each dr2 As DataRow In dtArea.Rows
                ' Single quotes in MaKV are doubled so the Select filter stays a valid string
                ' literal.
                Dim drdtTable As DataRow() = dtTable.Select("MaKV='" & Replace(dr2("MaKV").ToString, "'", "''") & "'")
                n = 2
                Dim drReport = dtReport.NewRow
                dtReport.Rows.Add(drReport)
                drReport("MaKV") = dr2("MaKV")
                drReport("TenKV") = dr2("TenKV")
                For i As Integer = 0 To drdtTable.Length - 1
                    ' n reaching 7 means Col5 is full. The next code starts a new row for the same
                    ' area, whose Col1..Col5 are first set to "".
                    If n = 7 And i < drdtTable.Length Then
                        n = 2
                        m += 1
                        drReport = dtReport.NewRow
                        dtReport.Rows.Add(drReport)
                        drReport("MaKV") = dr2("MaKV")
                        drReport("TenKV") = dr2("TenKV")
                        For k As Integer = 2 To 6
                            drReport(k) = ""
                        Next
                    End If
                    drReport(n) = drdtTable(i)("MaBan")
                    n += 1
                Next
            Next
            Return dtReport
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#Region "Get_set"
    ''' <summary>
    ''' Walks the control tree recursively and writes each value into dr. The column comes from the
    ''' control name minus its three-character prefix, so txtMaKV writes MaKV. Controls tagged "N"
    ''' are skipped, and a missing column throws.
    ''' </summary>
    Private Sub GetControlText(ByRef dr As DataRow, ByVal ctrl As Control)
        Try
            Dim sFieldName As String = ""
            If TypeOf ctrl Is myBaseCtr And ctrl.Tag <> "N" Then
                sFieldName = ctrl.Name.Substring(3, ctrl.Name.Length - 3)
                If TypeOf ctrl Is sg_TextBox Then
                    Dim txt As sg_TextBox = CType(ctrl, sg_TextBox)
                    dr(sFieldName) = txt.aaText
                ElseIf TypeOf ctrl Is sg_ComboTwoCol Then
                    Dim txt As sg_ComboTwoCol = CType(ctrl, sg_ComboTwoCol)
                    dr(sFieldName) = txt.aaValueCode
                ElseIf TypeOf ctrl Is sg_CheckBox Then
                    Dim txt As sg_CheckBox = CType(ctrl, sg_CheckBox)
                    dr(sFieldName) = txt.aaChecked
                ElseIf TypeOf ctrl Is sg_DateTimePicker Then
                    Dim txt As sg_DateTimePicker = CType(ctrl, sg_DateTimePicker)
                    dr(sFieldName) = txt.aaValue
                End If
            End If
            ' A plain WinForms CheckBox is handled apart from the myBaseCtr types and writes its
            ' Checked state.
            If TypeOf ctrl Is CheckBox And ctrl.Tag <> "N" Then
                sFieldName = ctrl.Name.Substring(3, ctrl.Name.Length - 3)
                Dim txt As CheckBox = CType(ctrl, CheckBox)
                dr(sFieldName) = txt.Checked
            End If
            ' Child controls are visited so fields inside panels and group boxes are included.
            For Each ctl As Control In ctrl.Controls
                GetControlText(dr, ctl)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Reverses GetControlText by filling controls from dr with the same name-to-column rule.
    ''' DBNull becomes "0" for number-only text boxes, "" for other text and combos, False for check
    ''' boxes and today's date for date pickers.
    ''' </summary>
    Private Sub SetControlText(ByVal dr As DataRow, ByVal ctrl As Control)
        Try
            Dim sFieldName As String = ""
            ' Only Unchanged, Added or Modified rows are read. Deleted and Detached rows are
            ' skipped along with all child controls, since reading a deleted row's values throws.
            If dr.RowState <> DataRowState.Deleted And dr.RowState > DataRowState.Detached Then
                If TypeOf ctrl Is myBaseCtr And ctrl.Tag <> "N" Then
                    sFieldName = ctrl.Name.Substring(3, ctrl.Name.Length - 3)
                    If TypeOf ctrl Is sg_TextBox Then
                        Dim txt As sg_TextBox = CType(ctrl, sg_TextBox)
                        If txt.aaOnlyNumber Then
                            txt.aaText = IIf(IsDBNull(dr(sFieldName)), "0", dr(sFieldName))
                        Else
                            txt.aaText = IIf(IsDBNull(dr(sFieldName)), "", dr(sFieldName))
                        End If
                    ElseIf TypeOf ctrl Is sg_ComboTwoCol Then
                        Dim txt As sg_ComboTwoCol = CType(ctrl, sg_ComboTwoCol)
                        txt.aaValueCode = IIf(IsDBNull(dr(sFieldName)), "", dr(sFieldName))
                    ElseIf TypeOf ctrl Is sg_CheckBox Then
                        Dim txt As sg_CheckBox = CType(ctrl, sg_CheckBox)
                        txt.aaChecked = IIf(IsDBNull(dr(sFieldName)), False, dr(sFieldName))
                    ElseIf TypeOf ctrl Is sg_DateTimePicker Then
                        Dim txt As sg_DateTimePicker = CType(ctrl, sg_DateTimePicker)
                        txt.aaValue = IIf(IsDBNull(dr(sFieldName)), Now.Date, dr(sFieldName))
                    End If
                End If
                If TypeOf ctrl Is CheckBox And ctrl.Tag <> "N" Then
                    sFieldName = ctrl.Name.Substring(3, ctrl.Name.Length - 3)
                    Dim txt As CheckBox = CType(ctrl, CheckBox)
                    txt.Checked = IIf(IsDBNull(dr(sFieldName)), False, dr(sFieldName))
                End If
                ' Recursion passes the same row down, so nested containers fill from one record.
                For Each ctl As Control In ctrl.Controls
                    SetControlText(dr, ctl)
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region
End Class
