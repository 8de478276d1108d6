' Charges a table or area by the hour on a sales invoice, and prints the invoice. The hourly link
' works out an exit time as now plus extra minutes and asks TinhTienGio for charge rows between
' the entry and exit times. It replaces earlier hourly rows in dtItem with those rows, applying
' per-item discounts, then recomputes totals and saves the invoice as temporary.
' TinhTongSoGioVaTienGio sums hours and amounts for display. The print link assembles header,
' detail, company, settings and hourly tables into one DataSet, adds a composed totals text, and
' opens a report window.
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

    ''' <summary>
    ''' Does nothing unless the hourly option is ticked and an invoice ID is loaded. Negative extra
    ''' minutes are rejected with a message before any time is computed.
    ''' </summary>
    Private Sub LnkTinhGio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkTinhGio.Click
        If chkTinhGio.Checked = False Then
            Exit Sub
        End If
        If txtID1.aaText = "" Then Exit Sub
        Dim TuNgay As DateTime
        Dim TuGio As Integer
        Dim TuPhut As Integer
        Dim dtTinhGio As New DataTable
        If CDbl(txtField2.aaText) < 0 Then
            MessageBox.Show("Phút thêm không được < 0.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If


        LayThoiDiemVao(txtID1.aaText, TuNgay, TuGio, TuPhut)
        dtpNgayRa.aaValue = Now

        ' Carries overflow from minutes into hours and from hours into days. At 23:50 with 15
        ' extra minutes, PhutRa becomes 65, GioRa 23 + 1 = 24, the date moves ahead one day, and
        ' the end result is 00:05 on the next day.
        txtGioRa.aaText = Now.Hour
        txtPhutRa.aaText = Now.Minute + CInt(txtField2.aaText)
        txtGioRa.aaText = CInt(txtGioRa.aaText) + CInt(txtPhutRa.aaText) \ 60
        dtpNgayRa.aaValue = dtpNgayRa.aaValue.AddDays(txtGioRa.aaText \ 24)
        txtGioRa.aaText = CInt(txtGioRa.aaText) Mod 24
        txtPhutRa.aaText = CInt(txtPhutRa.aaText) Mod 60

        ' The entry time comes from the on-screen entry fields. The exit time is the adjusted
        ' value computed just above.
        dtTinhGio = TinhTienGio(txtMaKV.aaText, LayMaTinhGio, dtpNgayVao1.aaValue, CInt(txtGioVao1.aaText), CInt(txtPhutVao1.aaText), dtpNgayRa.aaValue, CInt(txtGioRa.aaText), CInt(txtPhutRa.aaText))

        ' Clears rows whose MaHang matches the hourly code, so clicking again replaces the hourly
        ' charge instead of adding a second one.
        Dim dtMaTinhGio As DataTable = LayMaTinhGio(lg)
        'xóa mã tính giờ đi 
        If dtMaTinhGio.Rows.Count > 0 Then
            Try
                For Each r As DataRow In dtItem.Rows
                    ' Deleted or detached rows are skipped, because reading a field of a deleted
                    ' row throws.
                    If r.RowState <> DataRowState.Deleted And r.RowState <> DataRowState.Detached Then
                        If r("MaHang") = dtMaTinhGio.Rows(0)("MaGio") Then
                            r.Delete()
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
        End If
        Dim ThanhTien As Double = 0
        Dim SoLuong As Double = 0
        If dtTinhGio.Rows.Count > 0 Then
            For Each r As DataRow In dtTinhGio.Rows
                ' Each charge row becomes one invoice item, with hours as quantity and unit price
                ' as GiaBan. The stock location is fixed to "KBH". NgayRa, GioRa and PhutRa store
                ' the current clock rather than the extended exit time.
                Dim dr As DataRow = dtItem.NewRow
                dr("MaHang") = r("MaMon")
                dr("TenHang") = r("TenGio")
                dr("SoLuong") = r("SoGio")
                dr("GiaBan") = r("DonGia")
                dr("CK") = 0
                dr("TienCK") = 0
                dr("TienHang") = r("SoTien")
                dr("ThanhTien") = r("SoTien")
                dr("GhiChu") = r("GhiChu")
                dr("TrangThai") = 0
                dr("ID") = 0
                dr("ID1") = txtID1.aaText
                dr("Huy") = 0
                dr("GiaTruoc") = 0
                dr("GiaVon") = 0
                dr("KhuyenMai") = 0
                dr("CK2") = 0
                dr("TienCK2") = 0
                dr("MaKho") = "KBH"
                dr("STTien") = 0
                dr("STCK") = 0
                dr("KhuVuc") = txtMaKV.aaText
                dr("Ban") = txtMaBan.aaText
                dr("NgayVao") = dtpNgayVao1.aaValue
                dr("GioVao") = txtGioVao1.aaText
                dr("PhutVao") = txtPhutVao1.aaText
                dr("NgayRa") = Now
                dr("GioRa") = Now.Hour
                dr("PhutRa") = Now.Minute

                dtItem.Rows.Add(dr)
                ThanhTien += dr("ThanhTien")
                SoLuong += dr("SoLuong")
                If dtChietKhauHangHoa IsNot Nothing Then


                    ' A discount applies only when exactly one discount row matches the item code.
                    If dtChietKhauHangHoa.Select("MaHang = '" & r("MaMon") & "'").Length = 1 Then
                        Dim drNew() As DataRow = dtChietKhauHangHoa.Select("MaHang = '" & r("MaMon") & "'")
                        ' When STCK is false, CK is a percentage. For 2 hours at 50,000 with CK
                        ' 10, TienCK = 2 × 50,000 × 10 / 100 = 10,000.
                        If drNew(0)("STCK") = False Then
                            dr("CK") = drNew(0)("CK")
                            dr("STCK") = False
                            dr("TienCK") = (IIf(IsDBNull((dr("SoLuong"))), 0, dr("SoLuong")) * IIf(IsDBNull((dr("GiaBan"))), 0, dr("GiaBan"))) * IIf(IsDBNull((dr("CK"))), 0, dr("CK")) / 100
                        ElseIf drNew(0)("STCK") = True Then
                            ' When STCK is true, TienCK is a fixed amount, and the percentage is
                            ' derived from it: 10,000 × 100 / 100,000 = 10%. The derivation is
                            ' skipped when quantity times price is zero, which avoids dividing by
                            ' zero.
                            dr("TienCK") = drNew(0)("TienCK")
                            dr("STCK") = True
                            If dr("TienCK") <> 0 Then
                                If ((IIf(IsDBNull((dr("SoLuong"))), 0, dr("SoLuong")) * IIf(IsDBNull((dr("GiaBan"))), 0, dr("GiaBan"))) <> 0) Then
                                    dr("CK") = (IIf(IsDBNull((dr("TienCK"))), 0, dr("TienCK")) * 100) / (IIf(IsDBNull((dr("SoLuong"))), 0, dr("SoLuong")) * IIf(IsDBNull((dr("GiaBan"))), 0, dr("GiaBan")))
                                End If
                            End If
                        End If
                        ' The net line amount is quantity × price − discount, with nulls read as
                        ' 0. In the example above, 100,000 − 10,000 = 90,000.
                        dr("ThanhTien") = (IIf(IsDBNull((dr("SoLuong"))), 0, dr("SoLuong")) * IIf(IsDBNull((dr("GiaBan"))), 0, dr("GiaBan"))) - IIf(IsDBNull((dr("TienCK"))), 0, dr("TienCK"))
                    End If
                End If
            Next
            ' Hour and amount totals are refreshed only when charge rows were added.
            TinhTongSoGioVaTienGio()
        End If
        ' The invoice totals are recomputed before the control values are copied into drInfo and
        ' the temporary invoice is saved. This keeps the saved record in line with the new rows.
        TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
        GetControlText(drInfo, Me)

        SaveInvoiceTemp(False)
        AfterToSave_InvoiceTemp(2)
        pnlTienGio.Visible = False
    End Sub
    ''' <summary>
    ''' Sums quantity and net amount over live rows coded TienGio or TienGio2, compared without
    ''' regard to case, and shows the results in the hours and amount boxes.
    ''' </summary>
    Private Sub TinhTongSoGioVaTienGio()
        Try
            Dim TongGio As Double = 0
            Dim TongTien As Double = 0
            For Each r As DataRow In dtItem.Rows
                If r.RowState <> DataRowState.Deleted And r.RowState <> DataRowState.Detached Then
                    If r("MaHang").ToString.ToLower = "TienGio".ToLower OrElse r("MaHang").ToString.ToLower = "TienGio2".ToLower Then
                        TongGio += r("SoLuong")
                        TongTien += r("ThanhTien")
                    End If
                End If
            Next
            txtSoGio.aaText = TongGio
            txtTienGio.aaText = TongTien
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the data for the invoice report and opens it in a report window.
    ''' </summary>
    Private Sub LnkSuaPhieuTT_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkSuaPhieuTT.LinkClicked
        Try
            Dim dtPrint_Area As New DataTable
            Dim dtReport As New DataTable
            Dim dsShowReport As New DataSet
            Dim TongTienHang As Double
            Dim PAID As Double

            Dim drThamSo As DataRow

            Dim strPrinter_Area As String = GetPrinter_Area(txtMaKV.aaText)
            ' Fills two tables with the same invoice ID and language but different flag pairs.
            ' Only row 0 of the first table is read below.
            Call GetData_Report(dtPrint_Area, txtID1.aaText, lg, 0, 0)
            Call GetData_Report(dtReport, txtID1.aaText, lg, 1, 1)

            ' Adds an empty row when no rows came back, so the Rows(0) reads below have a row to
            ' read. Its fields are DBNull, and the IIf guards read those as 0.
            If dtPrint_Area.Rows.Count = 0 Then
                Dim dr As DataRow
                dr = dtPrint_Area.NewRow
                dtPrint_Area.Rows.Add(dr)
            End If

            dtPrint_Area.Columns.Add("TongCong")

            ' Composes one text block, one label per line. Service charge, discount and VAT appear
            ' only when nonzero. The amount payable appears only if at least one of them is
            ' nonzero. Deposit and remaining always appear. Format "#,##0" groups thousands and
            ' drops decimals.
            Dim TinhTongTienHoaDon = ""
            TongTienHang = IIf(IsDBNull(dtPrint_Area.Rows(0)("TotalAmount")), 0, dtPrint_Area.Rows(0)("TotalAmount"))
            TinhTongTienHoaDon = strThanhTien & " " & Format(TongTienHang, "#,##0") & vbNewLine

            If IIf(IsDBNull(dtPrint_Area.Rows(0)("CostAmount")), 0, dtPrint_Area.Rows(0)("CostAmount")) <> 0 Then
                TinhTongTienHoaDon = TinhTongTienHoaDon & strPhiPhucVu & " " & Format(dtPrint_Area.Rows(0)("CostAmount"), "#,##0") & vbNewLine
            End If
            If IIf(IsDBNull(dtPrint_Area.Rows(0)("DiscAmount")), 0, dtPrint_Area.Rows(0)("DiscAmount")) <> 0 Then
                TinhTongTienHoaDon = TinhTongTienHoaDon & strGiamGia & " " & Format(dtPrint_Area.Rows(0)("DiscAmount"), "#,##0") & vbNewLine

            End If
            If IIf(IsDBNull(dtPrint_Area.Rows(0)("VATAmount")), 0, dtPrint_Area.Rows(0)("VATAmount")) <> 0 Then
                TinhTongTienHoaDon = TinhTongTienHoaDon & strThue & " " & Format(dtPrint_Area.Rows(0)("VATAmount"), "#,##0") & vbNewLine

            End If
            If IIf(IsDBNull(dtPrint_Area.Rows(0)("CostAmount")), 0, dtPrint_Area.Rows(0)("CostAmount")) <> 0 Or IIf(IsDBNull(dtPrint_Area.Rows(0)("DiscAmount")), 0, dtPrint_Area.Rows(0)("DiscAmount")) <> 0 Or IIf(IsDBNull(dtPrint_Area.Rows(0)("VATAmount")), 0, dtPrint_Area.Rows(0)("VATAmount")) <> 0 Then
                TinhTongTienHoaDon = TinhTongTienHoaDon & strTongTienPhaiTra & " " & Format(dtPrint_Area.Rows(0)("TotalPayment"), "#,##0") & vbNewLine

            End If
            TinhTongTienHoaDon = TinhTongTienHoaDon & strDatCoc & " " & Format(dtPrint_Area.Rows(0)("PaidAmount"), "#,##0") & vbNewLine

            ' Remaining = TotalPayment − PaidAmount. For example, 500,000 − 200,000 = 300,000.
            PAID = dtPrint_Area.Rows(0)("TotalPayment") - dtPrint_Area.Rows(0)("PaidAmount")

            TinhTongTienHoaDon = TinhTongTienHoaDon & strConLai & " " & Format(PAID, "#,##0") & vbNewLine
            dtPrint_Area.Rows(0)("TongCong") = TinhTongTienHoaDon

            ' Passes the date and number formats to the report in a one-row table named ThamSo.
            Dim dtSetting As New DataTable
            dtSetting.Columns.Add("FormatDate")
            dtSetting.Columns.Add("FormatNumReport")
            drThamSo = dtSetting.NewRow
            drThamSo("FormatDate") = FormatDate
            drThamSo("FormatNumReport") = formatNumReport
            dtSetting.Rows.Add(drThamSo)
            dtSetting.TableName = "ThamSo"

            ' LaydtTinhTienGio is called before dtTinhGio1 is checked below.
            LaydtTinhTienGio()

            Dim dtCompany As New DataTable
            GetCompany_Info(dtCompany)

            dsShowReport.Tables.Add(dtPrint_Area)
            dsShowReport.Tables.Add(dtReport)
            dsShowReport.Tables.Add(dtCompany)
            dsShowReport.Tables.Add(dtSetting)

            Dim dtTienGio As New DataTable
            If dtTinhGio1 IsNot Nothing Then
                ' A copy is added because a DataTable can belong to only one DataSet at a time.
                dtTienGio = dtTinhGio1.Copy
                dtTienGio.TableName = "TienGio"
                dsShowReport.Tables.Add(dtTienGio)
            End If


            Dim frm As New POSReport.frmReport(dsShowReport, "S04F_HoaDonBan", obj, lg)
            frm.Show()

        Catch ex As Exception
            ' Any failure while building or opening the report is shown as a message instead of
            ' being thrown.
            MsgBox("Lỗi:" & ex.Message, MsgBoxStyle.OkOnly, "Thong Bao")
        End Try
    End Sub

End Class
