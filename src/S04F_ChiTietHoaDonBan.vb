' Shows one sales invoice read-only, chosen by ID1, and lets the user soft-delete it or print a
' payment slip for it. The Load handler reads the slip labels from an XML file, fills the combo
' boxes and reads the system format parameters. Only in ReadOnly mode does it then call
' ReadOnlyMode, which goes through LoadOneItem to fill the dtInfo header table and the dtItem line
' table. The header's first row is bound to the form controls, and the item rows are bound to grid
' g. Printing needs the labels and format parameters set during Load, so it depends on Load having
' finished without error.
Imports sys_InheritsForm.CStatus_Form
Imports S00_DanhMuc
'Add: 19/1/2012
Public Class S04F_ChiTietHoaDonBan
    Inherits sys_InheritsForm.Template_4
    ''' <summary>
    ''' dtInfo holds the invoice header, and only its first row is used; dtItem holds the invoice
    ''' lines shown in grid g.
    ''' </summary>
    Dim dtInfo As DataTable, dtItem As DataTable
    Dim drInfo, drItem As DataRow
    Dim strID1 As String = ""
    ''' <summary>
    ''' Only the ID constructor sets ReadOnly, and only that value makes Load fetch and display an
    ''' invoice.
    ''' </summary>
    Dim mode As Status_Form
    ''' <summary>
    ''' Builds its own connection, security and lookup objects from the inherited strUser and lg,
    ''' which must already hold values; View mode means Load fills the combos but loads no invoice.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        obj = New sys_ConData.sys_ConData
        sec = New sg_Sercurity.sg_Sercurity(obj, strUser, "v")
        objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(obj, lg)
        dtInfo = New DataTable
        dtItem = New DataTable
        mode = Status_Form.View
    End Sub
    Public Sub New(ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, _
                   ByVal strLang As String, ByVal User As String)
        InitializeComponent()
        obj = objData
        sec = objSec
        objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(obj, strLang)
        lg = strLang
        strUser = User
        mode = Status_Form.View
        strID1 = ""
        dtInfo = New DataTable
        dtItem = New DataTable
    End Sub
    ''' <summary>
    ''' Use this constructor to open a specific invoice: ID1 is kept in strID1 and read by
    ''' ReadOnlyMode during Load.
    ''' </summary>
    Public Sub New(ByVal ID1 As String, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, _
                   ByVal strLang As String, ByVal User As String)
        InitializeComponent()
        strID1 = ID1
        obj = objData
        sec = objSec
        objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(obj, strLang)
        lg = strLang
        strUser = User
        mode = Status_Form.ReadOnly
        dtInfo = New DataTable
        dtItem = New DataTable
    End Sub
    ''' <summary>
    ''' Soft-deletes by setting Huy = 1 on the invoice header and item tables and on the customer
    ''' return-slip header and item tables sharing the ID1 from txtID1. All four updates run in one
    ''' transaction, so either every table is marked or none is. On failure the transaction is
    ''' rolled back and the exception is rethrown to btnF5_Click.
    ''' </summary>
    Private Sub Delete()
        Try
            obj.BeginTransaction()
            'Delete Info: Xoa thong tin cha
            obj.Add_NewCommand("Update S04T_HOADONBAN_INFO set Huy = 1 where ID1=N'" & Replace(txtID1.aaText, "'", "''") & "'", sys_ConData.sys_ConData.cmdType.Text)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand)
            obj.Add_NewCommand("Update S04T_HOADONBAN_ITEM set Huy = 1 where ID1=N'" & Replace(txtID1.aaText, "'", "''") & "'", sys_ConData.sys_ConData.cmdType.Text)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand)
            obj.Add_NewCommand("Update S04T_PhieuTraHangKH_INFO set Huy = 1 where ID1=N'" & Replace(txtID1.aaText, "'", "''") & "'", sys_ConData.sys_ConData.cmdType.Text)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand)
            obj.Add_NewCommand("Update S04T_PhieuTraHangKH_ITEM set Huy = 1 where ID1=N'" & Replace(txtID1.aaText, "'", "''") & "'", sys_ConData.sys_ConData.cmdType.Text)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand)
            obj.CommitTransaction()
        Catch ex As Exception
            obj.RollBackTransaction()
            Throw ex
        End Try
    End Sub

    Private Sub LoadOneItem(ByVal ID1 As String, ByVal lang As String)
        Try
            ' Fills dtInfo and dtItem for the given invoice; errors propagate to ReadOnlyMode and
            ' then to Load, which closes the form.
            GetItemHoaDonBanSi(dtInfo, dtItem, ID1, lang)
            ' Redraw stays off while the data source changes and the saved layout is applied, then
            ' is switched back on.
            g.Redraw = False
            g.DataSource = dtItem
            formatgrid()
            g.Redraw = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub formatgrid()
        Try
            g.AllowEditing = False
            g.Row = -1
            ' Applies the column layout saved under the same key that the aaSaveFormatGrids
            ' handler writes.
            sys_Utility.sys_Utility.SetFormatGrid(g, "S04F_ChiTietHoaDonBan.g", obj, lg)
            Dim i As Int32
            For i = g.Cols.Fixed To g.Cols.Count - 1
                ' A saved width from 0 to 5 counts as a hidden column; for example, width 3 is
                ' hidden while width 6 stays visible.
                If g.Cols(i).Width <= 5 And g.Cols(i).Width >= 0 Then
                    g.Cols(i).Visible = False
                End If
            Next
        Catch ex As Exception
            ' A layout failure only shows a message, and the grid stays bound with its default
            ' columns.
            MessageBox.Show("Không lấy được định dạng lưới:" & ex.Message _
                            , "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub SetDataControl()
        ' If dtInfo is empty, drInfo keeps its earlier value, which is Nothing on first use, and
        ' that value is still passed to SetDataToControl.
        If dtInfo.Rows.Count > 0 Then
            drInfo = dtInfo.Rows(0)
        End If
        sys_Utility.sys_Utility.SetDataToControl(drInfo, Me)
    End Sub

    Private Sub SetEnableControl(ByVal IsEnable As Boolean)
        sys_Utility.sys_Utility.Enable_Control(IsEnable, Me)
        g.AllowEditing = IsEnable
        g.AllowDelete = IsEnable
        ' The creating-employee combo stays disabled even when the other controls are enabled.
        cboMaNVLap.Enabled = False
    End Sub

    Private Sub EnableButton(ByVal Del As Boolean, ByVal Print As Boolean)
        btnF5.Enabled = Del
        btnF9.Enabled = Print
        ' Permissions are applied after the buttons are set, so the security rules get the final
        ' say over their state.
        sec.aaSetPermission(Me)
    End Sub

    Public Sub WriteXML_PhieuThanhToan()
        ' Doc du lieu tu Tables
        Dim dtMain As New DataTable
        Dim dtGrid As New DataTable
        Dim ds As New DataSet
        ' Part 0 gives the slip header and part 1 the slip lines for the current invoice.
        Getdata_Report_Reprint(dtMain, Me.txtID1.aaText, lg, 0)
        Getdata_Report_Reprint(dtGrid, Me.txtID1.aaText, lg, 1)
        'Xu ly them truong phan thanh toan: Dat coc - Con lai
        If dtMain.Rows.Count = 0 Then
            Dim drn As DataRow
            drn = dtMain.NewRow
            dtMain.Rows.Add(drn)
        End If

        dtMain.Columns.Add("TongCong")
        Dim s As String
        ' The subtotal line is always written; each later line is added only when its amount is
        ' non-zero.
        s = strThanhTien & " " & IIf(IsDBNull(Format(dtMain.Rows(0)("TotalAmount"), "#,##0")), 0, Format(dtMain.Rows(0)("TotalAmount"), "#,##0")) & " " & vbNewLine
        Dim dbTemp As Double
        If IIf(IsDBNull(dtMain.Rows(0)("CostAmount")), 0, dtMain.Rows(0)("CostAmount")) <> 0 Then
            s &= strPhiPhucVu & " " & Format(dtMain.Rows(0)("CostAmount"), "#,##0") & " " & vbNewLine
        End If
        If IIf(IsDBNull(dtMain.Rows(0)("DiscAmount")), 0, dtMain.Rows(0)("DiscAmount")) <> 0 Then
            s &= strGiamGia & " " & Format(dtMain.Rows(0)("DiscAmount"), "#,##0") & " " & vbNewLine
        End If
        If IIf(IsDBNull(dtMain.Rows(0)("VATAmount")), 0, dtMain.Rows(0)("VATAmount")) <> 0 Then
            s &= strThue & " " & Format(dtMain.Rows(0)("VATAmount"), "#,##0") & " " & vbNewLine
        End If
        ' The amount-payable line appears only if at least one of service cost, discount or VAT is
        ' non-zero.
        If IIf(IsDBNull(dtMain.Rows(0)("CostAmount")), 0, dtMain.Rows(0)("CostAmount")) <> 0 Or IIf(IsDBNull(dtMain.Rows(0)("DiscAmount")), 0, dtMain.Rows(0)("DiscAmount")) <> 0 Or IIf(IsDBNull(dtMain.Rows(0)("VATAmount")), 0, dtMain.Rows(0)("VATAmount")) <> 0 Then
            s &= strTongTienPhaiTra & " " & Format(dtMain.Rows(0)("TotalPayment"), "#,##0") & " " & vbNewLine
        End If
        If IIf(IsDBNull(dtMain.Rows(0)("PaidAmount")), 0, dtMain.Rows(0)("PaidAmount")) <> 0 Then
            s &= strDatCoc & " " & Format(dtMain.Rows(0)("PaidAmount"), "#,##0") & " " & vbNewLine
            ' For example, TotalPayment 500000 and PaidAmount 200000 give a remaining amount of
            ' 300000, shown with #,##0 grouping.
            dbTemp = dtMain.Rows(0)("TotalPayment") - dtMain.Rows(0)("PaidAmount")
            s &= strConLai & " " & Format(dbTemp, "#,##0") & " " & vbNewLine
        End If
        dtMain.Rows(0)("TongCong") = s

        ' A one-row ThamSo table passes the date and number formats read during Load to the
        ' report.
        Dim dtThamSo As New DataTable
        dtThamSo.Columns.Add("FormatDate")
        dtThamSo.Columns.Add("FormatNumReport")
        Dim drts As DataRow
        drts = dtThamSo.NewRow
        drts("FormatDate") = FormatDate
        drts("FormatNumReport") = formatNumReport
        dtThamSo.Rows.Add(drts)
        dtThamSo.TableName = "ThamSo"
        Dim dtCongTy As New DataTable
        ' Doc du lieu tu Tables
        GetCompany_Info(dtCongTy)
        'Them du lieu vao DataSet
        ds.Tables.Add(dtMain)
        ds.Tables.Add(dtGrid)
        ds.Tables.Add(dtCongTy)
        ds.Tables.Add(dtThamSo)

        Dim f As New POSReport.frmReport(ds, "S04F_ChiTietHoaDonBan", obj, lg)
        f.Show()
        Beep()
    End Sub

    Private Sub btnF5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF5.Click
        Try
            ' Asks for confirmation using the invoice number in txtID2; answering No leaves
            ' everything unchanged.
            If MessageBox.Show("Bạn có chắc muốn xoá: " & txtID2.aaText & " ?" _
                          , "Thong Bao" _
                          , MessageBoxButtons.YesNo _
                          , MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            Delete()
            MessageBox.Show("Xoá thành công!" _
                            , "Thong Bao" _
                            , MessageBoxButtons.OK _
                            , MessageBoxIcon.Information)
            ' The form closes only after a successful delete; a failure shows the message and
            ' keeps the form open.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Xóa thất bại!" & vbCrLf & ex.Message, "Thong Bao" _
                          , MessageBoxButtons.OK _
                          , MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnF9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF9.Click
        WriteXML_PhieuThanhToan()
    End Sub

    Private Sub S04F_ChiTietHoaDonBan_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.aaSaveFormatGrids
        sys_Utility.sys_Utility.SaveFormatGrid(g, "S04F_ChiTietHoaDonBan.g", obj)
    End Sub

    Private Sub S04F_ChiTietHoaDonBan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F5 moves focus to the delete button before running it; each shortcut works only while
        ' its button is enabled and visible.
        If e.KeyCode = Keys.F5 And btnF5.Enabled = True And btnF5.Visible = True Then btnF5.Focus() : btnF5_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F9 And btnF9.Enabled = True And btnF9.Visible = True Then btnF9_Click(Nothing, Nothing)
    End Sub

    Private Sub S04F_ChiTietHoaDonBan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The labels must be loaded before printing can build the summary text.
            SetupFilePhieuThanhToan()
            '
            ' Get data source for combo box
            '
            cboLoaiThanhToan.aaDataSource = objDanhMuc.GetCodeName_HinhThucTT_TM()
            cboMaNVLap.aaDataSource = objDanhMuc.GetCodeName_NhanVien()
            cboMaKH.aaDataSource = objDanhMuc.GetCodeName_KhachHang()
            cboNVPVu.aaDataSource = objDanhMuc.GetCodeName_NhanVien()
            cboNVChonMon.aaDataSource = objDanhMuc.GetCodeName_NhanVien()
            sec.aaSet_Control(Me, lg)
            ' These system parameters feed the ThamSo table used by the printed report.
            FormatDate = objDanhMuc.GetThamSoHeThong("FormatDate")
            FormatNumExcel = objDanhMuc.GetThamSoHeThong("FormatNumExcel")
            formatNumReport = objDanhMuc.GetThamSoHeThong("FormatNumReport")
            If mode = Status_Form.ReadOnly Then
                ReadOnlyMode()
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Any failure here, such as a missing label file, closes the form.
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Reads the payment-slip labels from xmlThanhToan.xml in the application folder, with DTD
    ''' processing ignored and no resolver. When the file has rows, rows 0 to 6 supply the labels in
    ''' a fixed order, so a file with fewer than seven rows throws. An empty table falls back to
    ''' built-in Vietnamese labels.
    ''' </summary>
    Private Sub SetupFilePhieuThanhToan()
        Try
            Dim dt As New DataTable

            Dim settings As New System.Xml.XmlReaderSettings
            settings.DtdProcessing = System.Xml.DtdProcessing.Ignore
            settings.XmlResolver = Nothing
            Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(Application.StartupPath & "\xmlThanhToan.xml", settings)
                dt.ReadXml(reader)
            End Using
            If dt.Rows.Count > 0 Then
                strThanhTien = dt.Rows(0)("Ten")
                strPhiPhucVu = dt.Rows(1)("Ten")
                strGiamGia = dt.Rows(2)("Ten")
                strThue = dt.Rows(3)("Ten")
                strTongTienPhaiTra = dt.Rows(4)("Ten")
                strDatCoc = dt.Rows(5)("Ten")
                strConLai = dt.Rows(6)("Ten")
            Else
                strThanhTien = "Thành tiền:"
                strPhiPhucVu = "Phụ thu:"
                strGiamGia = "Giảm giá:"
                strThue = "Thuế:"
                strTongTienPhaiTra = "Tổng cộng:"
                strDatCoc = "Đặt cọc:"
                strConLai = "Còn lại:"
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Loads the invoice and, only when a header exists, binds it, disables editing and enables
    ''' delete and print. If no header is found, the controls and buttons keep their designer state.
    ''' </summary>
    Private Sub ReadOnlyMode()
        Try
            LoadOneItem(strID1, lg)  'Load mot hoa don ban si
            If dtInfo.Rows.Count > 0 Then
                drInfo = dtInfo.Rows(0)
                mode = Status_Form.ReadOnly
                SetDataControl()   'Hien thi thong tin chung
                SetEnableControl(False)
                EnableButton(True, True)
                txtID2.Enabled = False
                ' Each time label is set only when its column is not null and is shown as
                ' day/month/year with 24-hour time, for example 05/03/2012  14:07:09.
                If Not IsDBNull(dtInfo.Rows(0)("Field3")) Then
                    lblGioVao.Text = "Giờ vào: " & Format(dtInfo.Rows(0)("Field3"), "dd/MM/yyyy  HH:mm:ss")
                End If
                If Not IsDBNull(dtInfo.Rows(0)("GioInBill")) Then
                    lblGioInBill.Text = "Giờ in hóa đơn: " & Format(dtInfo.Rows(0)("GioInBill"), "dd/MM/yyyy  HH:mm:ss")
                End If

                If Not IsDBNull(dtInfo.Rows(0)("GioLuuPhieu")) Then
                    lblGioLuuPhieu.Text = "Giờ lưu hóa đơn: " & Format(dtInfo.Rows(0)("GioLuuPhieu"), "dd/MM/yyyy  HH:mm:ss")
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
