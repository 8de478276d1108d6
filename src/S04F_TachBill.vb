' Lets the user split one order's item lines between a main bill in the left grid and numbered
' split bills in the right grid, then print each bill through a FastReport template. Both grids
' start from copies of the same item table: the left copy keeps every line, and the right copy is
' cleared in setupform so that it keeps the schema but holds no rows. The four move buttons are
' locked until flagInHoaDon is True. setupform sets it when every left row already has TrangThai =
' 2, and btnF4 sets it by stamping TrangThai = 2. Each move recomputes TienHang, TienCK and
' ThanhTien on the rows it touches. PrintBC prints the left lines as one bill, then prints one
' bill for each distinct Bill value on the right, all sharing the same header and company tables.
Imports sys_ConData.sys_ConData
Imports sys_Utility.sys_Utility
Imports System.Windows.Forms
Imports FastReport
Imports System.Data
Imports C1.Win.C1FlexGrid
Imports sys_ExportExcel


''' <summary>
''' Works only on its own copies of the caller's tables. Nothing here writes item changes back to
''' those tables.
''' </summary>
Public Class S04F_TachBill
    ''' <summary>
    ''' Order header. Every method reads only row 0, so this table must hold at least one row before
    ''' F2, F4 or F9 is used.
    ''' </summary>
    Dim dtInfo As DataTable
    ''' <summary>
    ''' Lines still on the main bill, bound to gLeft. The move handlers map grid row r to table row
    ''' r - 1, which assumes one fixed header row and grid order matching table order.
    ''' </summary>
    Dim dtItemLeft As DataTable
    ''' <summary>
    ''' Lines moved to split bills, bound to gRight. Each row carries the number of its split bill
    ''' in the Bill column.
    ''' </summary>
    Dim dtItemRight As DataTable
    ''' <summary>
    ''' Header rows that btnF4 stamps with the order's ID2 value.
    ''' </summary>
    Dim dtReturn_Info As DataTable
    Dim dtReturn_Item As DataTable
    Dim o As sys_ConData.sys_ConData

    ''' <summary>
    ''' Gate for the four move buttons. It is set by setupform from the TrangThai values, or by a
    ''' successful btnF4.
    ''' </summary>
    Dim flagInHoaDon As Boolean
    ''' <summary>
    ''' File name of the FastReport template, looked up under BaoCao\Reports next to the executable
    ''' by both the preview and print paths.
    ''' </summary>
    Dim PhieuTachBillMacDinh As String = "rptPhieuTachBill.frx"

    ''' <summary>
    ''' Designer constructor. It leaves every table empty and without columns.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        dtInfo = New DataTable
        dtItemLeft = New DataTable
        dtItemRight = New DataTable
        dtReturn_Info = New DataTable
        dtReturn_Item = New DataTable
        o = New sys_ConData.sys_ConData
        flagInHoaDon = False
    End Sub
    ''' <summary>
    ''' Copy() gives this form its own tables, so moving items here does not alter the caller's
    ''' rows. Left and right both start from the full item list; setupform then empties the right
    ''' one while keeping its columns.
    ''' </summary>
    Public Sub New(ByVal o_ As sys_ConData.sys_ConData, ByVal dtInfo_ As DataTable, ByVal dtItem_ As DataTable, ByVal dtReturn_Info_ As DataTable, ByVal dtReturn_Item_ As DataTable)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        o = o_
        dtInfo = dtInfo_.Copy()
        dtItemLeft = dtItem_.Copy()
        dtItemRight = dtItem_.Copy()
        dtReturn_Info = dtReturn_Info_.Copy()
        dtReturn_Item = dtReturn_Item_.Copy()
        flagInHoaDon = False
    End Sub
    ''' <summary>
    ''' Stores both grid layouts under the same keys that formatgrid loads. Any error while saving
    ''' is swallowed so the form can still close.
    ''' </summary>
    Private Sub S04F_TachBill_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.aaSaveFormatGrids
        '*** Save lại format grid
        Try
            SaveFormatGrid(gLeft, "S04F_TachBill.g", o)
            SaveFormatGrid(gRight, "S04F_TachBill.g2", o)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' All grid binding and the flagInHoaDon decision happen once, at load.
    ''' </summary>
    Private Sub S04F_TachBill_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setupform()

    End Sub

    ''' <summary>
    ''' Marks the whole order with TrangThai = 2, which unlocks splitting for this session. On
    ''' success it disables itself so it runs only once. On failure it rolls back the transaction,
    ''' re-enables itself and reports the error.
    ''' </summary>
    Private Sub btnF4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF4.Click
        Try
            Dim i As Integer
            '*** update vào CSDL
            MdBanHang.obj.BeginTransaction()
            ' gLeft is bound to dtItemLeft, so writing the grid cell updates the underlying item
            ' row too.
            For i = gLeft.Rows.Fixed To gLeft.Rows.Count - 1
                gLeft(i, "TrangThai") = 2
            Next
            dtInfo.Rows(0)("TrangThai") = 2
            ' Copies the header's ID2 onto every return-info row, so those rows carry the same ID2
            ' as the order.
            For Each dr As DataRow In dtReturn_Info.Rows
                dr("ID2") = dtInfo.Rows(0)("ID2")                   '*** phục vụ tính khuyến mãi 
            Next
            MdBanHang.obj.CommitTransaction()
            ' Setting the flag only after CommitTransaction means an exception leaves moves still
            ' locked.
            flagInHoaDon = True
            btnF4.Enabled = False           '*** Cho phep xu ly mot lan 
        Catch ex As Exception
            '*** Bo qua xu ly 
            MdBanHang.obj.RollBackTransaction()
            btnF4.Enabled = True           '*** Cho phep xu ly mot lan
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try
    End Sub

    ''' <summary>
    ''' Builds the same Info, Item and company data set that PrintBC uses for the left bill. It then
    ''' opens the template in the FastReport designer instead of sending it to a printer. Only left
    ''' lines are included.
    ''' </summary>
    Private Sub btnF2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF2.Click
        Try
            Dim dt, dtItem As New DataTable, MayInKV As String
            Dim StrThuNgan As String
            Dim ConLai As Double
            Dim ds As DataSet
            Dim rpt As FastReport.Report
            Dim ReportPath As String
            Dim i, z As Integer

            '**** In thành bill kh
            Me.Cursor = Cursors.WaitCursor

            MayInKV = GetPrinter_Area(dtInfo.Rows(0)("MaKV").ToString())

            '*** Xu ly in hoa don 
            dt = dtInfo.Copy()
            dt.TableName = "Info"
            ' TongCong is a free-text column that holds the multi-line totals block the report
            ' prints.
            dt.Columns.Add("TongCong")
            StrThuNgan = ""
            ' A DBNull TienHang is treated as 0, so the first line always appears.
            Dim Tong1 As Double = IIf(IsDBNull(dt.Rows(0)("TienHang")), 0, dt.Rows(0)("TienHang"))
            StrThuNgan = MdBanHang.strThanhTien & " " & Format(Tong1, "#,##0") & vbCrLf
            ' Service charge, discount and tax lines are appended only when their value is
            ' non-zero.
            If IIf(IsDBNull(dt.Rows(0)("TienPhiPhucVu")), 0, dt.Rows(0)("TienPhiPhucVu")) <> 0 Then
                StrThuNgan = StrThuNgan & MdBanHang.strPhiPhucVu & " " & Format(dt.Rows(0)("TienPhiPhucVu"), "#,##0") & vbCrLf
            End If
            If IIf(IsDBNull(dt.Rows(0)("TienCK")), 0, dt.Rows(0)("TienCK")) <> 0 Then
                StrThuNgan = StrThuNgan & MdBanHang.strGiamGia & " " & Format(dt.Rows(0)("TienCK"), "#,##0") & vbCrLf
            End If
            If IIf(IsDBNull(dt.Rows(0)("TienThue")), 0, dt.Rows(0)("TienThue")) <> 0 Then
                StrThuNgan = StrThuNgan & MdBanHang.strThue & " " & Format(dt.Rows(0)("TienThue"), "#,##0") & vbCrLf
            End If

            ' The amount-to-pay line appears only when some adjustment exists; otherwise the
            ' TienHang line already is the total. Example: TienHang 100000, TienCK 10000, TongTien
            ' 90000 gives three lines: 100,000, then 10,000, then 90,000.
            If IIf(IsDBNull(dt.Rows(0)("TienPhiPhucVu")), 0, dt.Rows(0)("TienPhiPhucVu")) <> 0 Or IIf(IsDBNull(dt.Rows(0)("TienCK")), 0, dt.Rows(0)("TienCK")) <> 0 Or IIf(IsDBNull(dt.Rows(0)("TienThue")), 0, dt.Rows(0)("TienThue")) <> 0 Then
                StrThuNgan = StrThuNgan & MdBanHang.strTongTienPhaiTra & " " & Format(dt.Rows(0)("TongTien"), "#,##0") & vbCrLf
            End If
            ' With a deposit, two lines are added: the deposit and the remainder. Example:
            ' TongTien 90000 and TamUng 50000 give ConLai 40000, printed as 40,000.
            If IIf(IsDBNull(dt.Rows(0)("TamUng")), 0, dt.Rows(0)("TamUng")) <> 0 Then
                StrThuNgan = StrThuNgan & MdBanHang.strDatCoc & " " & Format(dt.Rows(0)("TamUng"), "#,##0") & vbCrLf
                ConLai = dt.Rows(0)("TongTien") - dt.Rows(0)("TamUng")
                StrThuNgan = StrThuNgan & MdBanHang.strConLai & " " & Format(ConLai, "#,##0") & vbCrLf
            End If

            dt.Rows(0)("TongCong") = StrThuNgan
            Dim dtDC As New DataTable
            '** Lay thong tin cong ty
            GetCompany_Info(dtDC)
            ' With no left lines nothing is shown.
            If dtItemLeft.Rows.Count > 0 Then
                ds = New DataSet
                dtItem = dtItemLeft.Copy()
                dtItem.TableName = "Item"
                ds.Tables.Add(dt)
                ds.Tables.Add(dtItem)
                ds.Tables.Add(dtDC)
                rpt = New FastReport.Report
                ' One designer session is opened per configured copy count. Load replaces the
                ' previous definition in the reused Report object each pass.
                For z = 1 To SoLanInPhieu
                    ReportPath = Application.StartupPath & "\BaoCao\Reports\" & PhieuTachBillMacDinh
                    rpt.Load(ReportPath)
                    rpt.RegisterData(ds)
                    ' Each registered table is enabled by name (Info, Item and the company table)
                    ' so the template's bands can read it.
                    For i = 0 To ds.Tables.Count - 1
                        rpt.GetDataSource(ds.Tables(i).TableName).Enabled = True
                    Next
                    rpt.Design()
                Next
            End If

            ' The cursor is restored on both the success and error paths.
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Moves one unit of the selected left line into split bill numSTTBill.Value. If the right side
    ''' has no line with the same MaHang, GiaBan and Bill, a new one is created; otherwise the
    ''' existing line is incremented.
    ''' </summary>
    Private Sub btlLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btlLeft.Click
        Try
            Dim drLeft(), drRight() As DataRow
            If flagInHoaDon = False Then
                MessageBox.Show("Hóa đơn đang chọn chưa in bill.", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Row 0 is the fixed header, so a value of 0 or less means no data row is selected.
            If gLeft.Row <= 0 Then Exit Sub

            Dim rowChuyenLeft As Integer = -1, rowChuyenRight As Integer = -1
            ' MaHang, GiaBan and Bill together form the key on the right. The same item at another
            ' price, or in another split bill, stays on its own line.
            drRight = dtItemRight.Select("MaHang = '" & gLeft(gLeft.Row, "MaHang") & "' and GiaBan = " & gLeft(gLeft.Row, "GiaBan") & " and Bill = " & numSTTBill.Value & "")

            If drRight.Length = 0 Then
                '*** Thêm mới vào bill bên Right
                Dim dr As DataRow = dtItemRight.NewRow
                ' Grid row minus one gives the table row, because gLeft has one fixed row above
                ' the data.
                Dim drL As DataRow = dtItemLeft.Rows(gLeft.Row - 1)
                ' ItemArray copies every column, including GiaBan and CK, before SoLuong and Bill
                ' are overwritten for the new line.
                dr.ItemArray = drL.ItemArray
                dr("SoLuong") = 1
                dr("Bill") = numSTTBill.Value
                '*** Trừ đi 1ở số lượng bên Left
                drL("SoLuong") = drL("SoLuong") - 1
                drL("TienHang") = drL("SoLuong") * drL("GiaBan")
                drL("TienCK") = drL("SoLuong") * drL("GiaBan") * drL("CK") / 100
                drL("ThanhTien") = drL("TienHang") - drL("TienCK")
                '*** Xóa bill bên left nếu row đó có số lượng bằng 0
                If drL("SoLuong") = 0 Then
                    dtItemLeft.Rows.Remove(drL)
                End If
                Dim tienHang, tienCK As Double
                tienHang = dr("SoLuong") * dr("GiaBan")
                dr("TienHang") = tienHang
                tienCK = tienHang * dr("CK") / 100
                dr("TienCK") = tienCK
                dr("ThanhTien") = tienHang - tienCK
                dtItemRight.Rows.Add(dr)
            Else
                '*** Tăng số lượng ở bên right lên 1
                rowChuyenRight = dtItemRight.Rows.IndexOf(drRight(0))
                dtItemRight.Rows(rowChuyenRight)("SoLuong") += 1

                '*** Giảm số lượng ở bên left
                drLeft = dtItemLeft.Select("MaHang = '" & gLeft(gLeft.Row, "MaHang") & "' and GiaBan = " & gLeft(gLeft.Row, "GiaBan") & "")
                rowChuyenLeft = dtItemLeft.Rows.IndexOf(drLeft(0))

                dtItemLeft.Rows(rowChuyenLeft)("SoLuong") -= 1
                dtItemLeft.Rows(rowChuyenLeft)("TienHang") = dtItemLeft.Rows(rowChuyenLeft)("SoLuong") * dtItemLeft.Rows(rowChuyenLeft)("GiaBan")
                dtItemLeft.Rows(rowChuyenLeft)("TienCK") = dtItemLeft.Rows(rowChuyenLeft)("SoLuong") * dtItemLeft.Rows(rowChuyenLeft)("GiaBan") * dtItemLeft.Rows(rowChuyenLeft)("CK") / 100
                dtItemLeft.Rows(rowChuyenLeft)("ThanhTien") = dtItemLeft.Rows(rowChuyenLeft)("TienHang") - dtItemLeft.Rows(rowChuyenLeft)("TienCK")
                '*** Xóa bill bên left nếu row đó có số lượng bằng 0
                If dtItemLeft.Rows(rowChuyenLeft)("SoLuong") = 0 Then
                    dtItemLeft.Rows.Remove(dtItemLeft.Rows(rowChuyenLeft))
                End If

                Dim tienHang, tienCK As Double
                ' The right line's amounts are recomputed from its new SoLuong, using the same
                ' formula as the left side.
                tienHang = dtItemRight.Rows(rowChuyenRight)("SoLuong") * dtItemRight.Rows(rowChuyenRight)("GiaBan")
                dtItemRight.Rows(rowChuyenRight)("TienHang") = tienHang
                tienCK = tienHang * dtItemRight.Rows(rowChuyenRight)("CK") / 100
                dtItemRight.Rows(rowChuyenRight)("TienCK") = tienCK
                dtItemRight.Rows(rowChuyenRight)("ThanhTien") = tienHang - tienCK
            End If

        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the whole quantity of the selected left line into split bill numSTTBill.Value, either
    ''' as a new right line or merged into a matching one.
    ''' </summary>
    Private Sub btnAllLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllLeft.Click
        Try
            Dim drLeft(), drRight() As DataRow
            If flagInHoaDon = False Then
                MessageBox.Show("Hóa đơn đang chọn chưa in bill.", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If gLeft.Row <= 0 Then Exit Sub

            Dim rowChuyenLeft As Integer = -1, rowChuyenRight As Integer = -1
            drRight = dtItemRight.Select("MaHang = '" & gLeft(gLeft.Row, "MaHang") & "' and GiaBan = " & gLeft(gLeft.Row, "GiaBan") & " and Bill = " & numSTTBill.Value & "")

            If drRight.Length = 0 Then
                '*** Thêm mới vào bill bên Right
                Dim dr As DataRow = dtItemRight.NewRow
                Dim drL As DataRow = dtItemLeft.Rows(gLeft.Row - 1)
                ' SoLuong is copied as is here, so the full quantity goes across in one step.
                dr.ItemArray = drL.ItemArray
                dr("Bill") = numSTTBill.Value
                '*** Xóa bill bên left vì đã chuyển hết qua bên right
                dtItemLeft.Rows.Remove(drL)
                Dim tienHang, tienCK As Double
                tienHang = dr("SoLuong") * dr("GiaBan")
                dr("TienHang") = tienHang
                tienCK = tienHang * dr("CK") / 100
                dr("TienCK") = tienCK
                dr("ThanhTien") = tienHang - tienCK
                dtItemRight.Rows.Add(dr)
            Else
                '*** Tăng số lượng ở bên right lên
                rowChuyenRight = dtItemRight.Rows.IndexOf(drRight(0))
                ' The quantity added is the one shown in the selected grid row.
                dtItemRight.Rows(rowChuyenRight)("SoLuong") += gLeft(gLeft.Row, "SoLuong")

                '*** Giảm số lượng ở bên left
                drLeft = dtItemLeft.Select("MaHang = '" & gLeft(gLeft.Row, "MaHang") & "' and GiaBan = " & gLeft(gLeft.Row, "GiaBan") & "")
                rowChuyenLeft = dtItemLeft.Rows.IndexOf(drLeft(0))
                ' When drLeft(0) is the selected row, this brings SoLuong to 0 and the row is
                ' removed.
                dtItemLeft.Rows(rowChuyenLeft)("SoLuong") -= gLeft(gLeft.Row, "SoLuong")
                If dtItemLeft.Rows(rowChuyenLeft)("SoLuong") = 0 Then
                    dtItemLeft.Rows.Remove(dtItemLeft.Rows(rowChuyenLeft))
                End If

                Dim tienHang, tienCK As Double
                tienHang = dtItemRight.Rows(rowChuyenRight)("SoLuong") * dtItemRight.Rows(rowChuyenRight)("GiaBan")
                dtItemRight.Rows(rowChuyenRight)("TienHang") = tienHang
                tienCK = tienHang * dtItemRight.Rows(rowChuyenRight)("CK") / 100
                dtItemRight.Rows(rowChuyenRight)("TienCK") = tienCK
                dtItemRight.Rows(rowChuyenRight)("ThanhTien") = tienHang - tienCK

            End If

        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Moves one unit of the selected right line back to the main bill. Left lines are matched only
    ''' on MaHang and GiaBan, because the left side is not split by Bill.
    ''' </summary>
    Private Sub btnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.Click
        Try
            Dim drLeft(), drRight() As DataRow
            If flagInHoaDon = False Then
                MessageBox.Show("Hóa đơn đang chọn chưa in bill.", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If gRight.Row <= 0 Then Exit Sub

            Dim rowChuyenLeft As Integer = -1, rowChuyenRight As Integer = -1
            ' A unit returning from any split bill merges into the same left line when item and
            ' price match.
            drLeft = dtItemLeft.Select("MaHang = '" & gRight(gRight.Row, "MaHang") & "' and GiaBan = " & gRight(gRight.Row, "GiaBan") & "")

            If drLeft.Length = 0 Then
                '*** Thêm mới vào bill bên Left
                Dim dr As DataRow = dtItemLeft.NewRow
                ' Grid row minus one gives the table row, as on the left side.
                Dim drR As DataRow = dtItemRight.Rows(gRight.Row - 1)
                dr.ItemArray = drR.ItemArray
                dr("SoLuong") = 1
                ' Lines created on the left by a move back get Bill = 0.
                dr("Bill") = 0
                '*** Trừ đi 1ở số lượng bên Right
                drR("SoLuong") = drR("SoLuong") - 1
                drR("TienHang") = drR("SoLuong") * drR("GiaBan")
                drR("TienCK") = drR("SoLuong") * drR("GiaBan") * drR("CK") / 100
                drR("ThanhTien") = drR("TienHang") - drR("TienCK")
                '*** Xóa bill bên right nếu row đó có số lượng bằng 0
                If drR("SoLuong") = 0 Then
                    dtItemRight.Rows.Remove(drR)
                End If

                Dim tienHang, tienCK As Double
                tienHang = dr("SoLuong") * dr("GiaBan")
                dr("TienHang") = tienHang
                tienCK = tienHang * dr("CK") / 100
                dr("TienCK") = tienCK
                dr("ThanhTien") = tienHang - tienCK
                dtItemLeft.Rows.Add(dr)
            Else
                '*** Tăng số lượng ở bên left lên 1
                rowChuyenLeft = dtItemLeft.Rows.IndexOf(drLeft(0))
                dtItemLeft.Rows(rowChuyenLeft)("SoLuong") += 1

                '*** Giảm số lượng ở bên right
                drRight = dtItemRight.Select("MaHang = '" & gRight(gRight.Row, "MaHang") & "' and GiaBan = " & gRight(gRight.Row, "GiaBan") & " and Bill = " & gRight(gRight.Row, "Bill"))
                rowChuyenRight = dtItemRight.Rows.IndexOf(drRight(0))
                dtItemRight.Rows(rowChuyenRight)("SoLuong") -= 1
                dtItemRight.Rows(rowChuyenRight)("TienHang") = dtItemRight.Rows(rowChuyenRight)("SoLuong") * dtItemRight.Rows(rowChuyenRight)("GiaBan")
                dtItemRight.Rows(rowChuyenRight)("TienCK") = dtItemRight.Rows(rowChuyenRight)("SoLuong") * dtItemRight.Rows(rowChuyenRight)("GiaBan") * dtItemRight.Rows(rowChuyenRight)("CK") / 100
                dtItemRight.Rows(rowChuyenRight)("ThanhTien") = dtItemRight.Rows(rowChuyenRight)("TienHang") - dtItemRight.Rows(rowChuyenRight)("TienCK")
                '*** Xóa bill bên right nếu row đó có số lượng bằng 0
                If dtItemRight.Rows(rowChuyenRight)("SoLuong") = 0 Then
                    dtItemRight.Rows.Remove(dtItemRight.Rows(rowChuyenRight))
                End If

                ' The left line's amounts are recomputed from its increased SoLuong.
                Dim tienHang, tienCK As Double
                tienHang = dtItemLeft.Rows(rowChuyenLeft)("SoLuong") * dtItemLeft.Rows(rowChuyenLeft)("GiaBan")
                dtItemLeft.Rows(rowChuyenLeft)("TienHang") = tienHang
                tienCK = tienHang * dtItemLeft.Rows(rowChuyenLeft)("CK") / 100
                dtItemLeft.Rows(rowChuyenLeft)("TienCK") = tienCK
                dtItemLeft.Rows(rowChuyenLeft)("ThanhTien") = tienHang - tienCK

            End If

        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub


    ''' <summary>
    ''' Moves the whole quantity of the selected right line back to the main bill, merging by MaHang
    ''' and GiaBan.
    ''' </summary>
    Private Sub btnAllRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllRight.Click
        Try
            Dim drLeft(), drRight() As DataRow
            If flagInHoaDon = False Then
                MessageBox.Show("Hóa đơn đang chọn chưa in bill.", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If gRight.Row <= 0 Then Exit Sub

            Dim rowChuyenLeft As Integer = -1, rowChuyenRight As Integer = -1
            drLeft = dtItemLeft.Select("MaHang = '" & gRight(gRight.Row, "MaHang") & "' and GiaBan = " & gRight(gRight.Row, "GiaBan") & "")

            If drLeft.Length = 0 Then
                '*** Thêm mới vào bill bên Left
                Dim dr As DataRow = dtItemLeft.NewRow
                Dim drR As DataRow = dtItemRight.Rows(gRight.Row - 1)
                ' The copied SoLuong is the full quantity; only Bill is reset to 0.
                dr.ItemArray = drR.ItemArray
                dr("Bill") = 0
                '*** Xóa bill bên Right vì đã chuyển toàn phần số lượng qua bên Left
                dtItemRight.Rows.Remove(drR)
                Dim tienHang, tienCK As Double
                tienHang = dr("SoLuong") * dr("GiaBan")
                dr("TienHang") = tienHang
                tienCK = tienHang * dr("CK") / 100
                dr("TienCK") = tienCK
                dr("ThanhTien") = tienHang - tienCK
                dtItemLeft.Rows.Add(dr)
            Else
                '*** Tăng số lượng ở bên left lên
                rowChuyenLeft = dtItemLeft.Rows.IndexOf(drLeft(0))
                ' The amount added is the SoLuong shown in the selected right row.
                dtItemLeft.Rows(rowChuyenLeft)("SoLuong") += gRight(gRight.Row, "SoLuong")

                '*** Giảm số lượng ở bên right
                drRight = dtItemRight.Select("MaHang = '" & gRight(gRight.Row, "MaHang") & "' and GiaBan = " & gRight(gRight.Row, "GiaBan") & " and Bill = " & gRight(gRight.Row, "Bill"))
                rowChuyenRight = dtItemRight.Rows.IndexOf(drRight(0))
                ' The matching right row is found by MaHang, GiaBan and Bill, so subtracting its
                ' own quantity normally takes it to 0, and it is then removed.
                dtItemRight.Rows(rowChuyenRight)("SoLuong") -= gRight(gRight.Row, "SoLuong")

                dtItemRight.Rows(rowChuyenRight)("TienHang") = dtItemRight.Rows(rowChuyenRight)("SoLuong") * dtItemRight.Rows(rowChuyenRight)("GiaBan")
                dtItemRight.Rows(rowChuyenRight)("TienCK") = dtItemRight.Rows(rowChuyenRight)("SoLuong") * dtItemRight.Rows(rowChuyenRight)("GiaBan") * dtItemRight.Rows(rowChuyenRight)("CK") / 100
                dtItemRight.Rows(rowChuyenRight)("ThanhTien") = dtItemRight.Rows(rowChuyenRight)("TienHang") - dtItemRight.Rows(rowChuyenRight)("TienCK")
                '*** Xóa bill bên right nếu row đó có số lượng bằng 0
                If dtItemRight.Rows(rowChuyenRight)("SoLuong") = 0 Then
                    dtItemRight.Rows.Remove(dtItemRight.Rows(rowChuyenRight))
                End If

                Dim tienHang, tienCK As Double
                tienHang = dtItemLeft.Rows(rowChuyenLeft)("SoLuong") * dtItemLeft.Rows(rowChuyenLeft)("GiaBan")
                dtItemLeft.Rows(rowChuyenLeft)("TienHang") = tienHang
                tienCK = tienHang * dtItemLeft.Rows(rowChuyenLeft)("CK") / 100
                dtItemLeft.Rows(rowChuyenLeft)("TienCK") = tienCK
                dtItemLeft.Rows(rowChuyenLeft)("ThanhTien") = tienHang - tienCK
            End If

        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the main bill and every split bill.
    ''' </summary>
    Private Sub btnF9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF9.Click
        Try
            PrintBC()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
#Region "Private sub"
    ''' <summary>
    ''' Adds the integer Bill column to both tables, binds the grids, applies saved layouts, then
    ''' decides whether moves are allowed.
    ''' </summary>
    Private Sub setupform()
        Try

            '*** Tao moi cac cot du lieu
            dtItemLeft.Columns.Add("Bill", GetType(Integer))
            ' Existing left rows get DBNull in the new Bill column. The right table is cleared
            ' after the column is added, so gRight binds to an empty table with the full schema.
            dtItemRight.Columns.Add("Bill", GetType(Integer))
            dtItemRight.Clear()

            '*** Giu dataTable de copy trong SP
            gLeft.Redraw = False
            gRight.Redraw = False

            gLeft.DataSource = dtItemLeft
            gRight.DataSource = dtItemRight

            formatgrid()
            gLeft.Redraw = True
            gRight.Redraw = True
            '*** kiểm tra nếu chưa in bill thì ko cho tách              
            If dtItemLeft.Select("TrangThai = 2").Length <> dtItemLeft.Rows.Count Then
                flagInHoaDon = False
            Else
                flagInHoaDon = True
            End If

            If flagInHoaDon = False Then
                btnF4.Enabled = True
            Else
                btnF4.Enabled = False
            End If

        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the saved layout of each grid under the same keys that the save handler writes. It
    ''' then hides every non-fixed column whose width is between 0 and 5.
    ''' </summary>
    Private Sub formatgrid()
        Try
            SetFormatGrid(gLeft, "S04F_TachBill.g", o, "v")
            For i As Integer = gLeft.Cols.Fixed To gLeft.Cols.Count - 1
                ' Only widths from 0 to 5 are hidden; a negative width is left visible.
                If (gLeft.Cols(i).Width >= 0 And gLeft.Cols(i).Width <= 5) Then
                    gLeft.Cols(i).Visible = False
                End If
            Next

            SetFormatGrid(gRight, "S04F_TachBill.g2", o, "v")
            For i As Integer = gRight.Cols.Fixed To gRight.Cols.Count - 1
                If (gRight.Cols(i).Width >= 0 And gRight.Cols(i).Width <= 5) Then
                    gRight.Cols(i).Visible = False
                End If
            Next

        Catch ex As Exception
            ' Rethrown so setupform's handler shows the message.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Asks the database function dbo.S00F_GetMayIn_KhuVuc for the printer assigned to an area and
    ''' returns the first cell of the result. When no row comes back, it returns an empty string,
    ''' which callers treat as no specific printer.
    ''' </summary>
    Public Function GetPrinter_Area(ByVal AreaID As String) As String
        Dim dt As DataTable


        Try
            ' Doubling single quotes keeps AreaID inside the SQL string literal.
            dt = MdBanHang.obj.ExecQuery_ReturnTable("select dbo.S00F_GetMayIn_KhuVuc('" & Replace(AreaID, "'", "''") & "')")
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0)(0)
            Else
                Return ""
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Prints the main bill SoLanInPhieu times. It then prints one copy of each split bill, in
    ''' order of first appearance on the right side. All prints share the Info and company tables
    ''' and go to the area printer without a dialog.
    ''' </summary>
    Private Sub PrintBC()
        Dim ds As DataSet
        Dim dt, dt_Item, dt_Company As DataTable
        Dim TenMayIn As String
        Dim ConLai As Double
        Dim rpt As FastReport.Report
        Dim ReportPath As String
        Dim i, z As Integer

        Dim dr As DataRow
        Dim dtBillStt As DataTable
        Dim dr_BillStt As DataRow
        Dim dtBill_Item As DataTable
        Dim dt_Item1 As DataTable
        Dim rpt1 As FastReport.Report
        Dim ReportPath1 As String
        Dim j As Integer
        Try
            '**** In thành bill bếp và bill mang về
            dt = New DataTable
            dt_Item = New DataTable

            Me.Cursor = Cursors.WaitCursor

            ' An empty result leaves PrintSettings.Printer unset in the loops below.
            TenMayIn = GetPrinter_Area(dtInfo.Rows(0)("MaKV").ToString())

            '*** Xu ly in hoa don 
            dt = dtInfo.Copy()
            dt.TableName = "Info"
            ' The TongCong text is built exactly as in btnF2, so the preview and the print show
            ' the same totals block.
            dt.Columns.Add("TongCong")
            Dim StrThuNgan As String = ""
            Dim Tong1 As Double = IIf(IsDBNull(dt.Rows(0)("TienHang")), 0, dt.Rows(0)("TienHang"))
            StrThuNgan = MdBanHang.strThanhTien & " " & Format(Tong1, "#,##0") & vbCrLf
            If IIf(IsDBNull(dt.Rows(0)("TienPhiPhucVu")), 0, dt.Rows(0)("TienPhiPhucVu")) <> 0 Then
                StrThuNgan = StrThuNgan & MdBanHang.strPhiPhucVu & " " & Format(dt.Rows(0)("TienPhiPhucVu"), "#,##0") & vbCrLf
            End If
            If IIf(IsDBNull(dt.Rows(0)("TienCK")), 0, dt.Rows(0)("TienCK")) <> 0 Then
                StrThuNgan = StrThuNgan & MdBanHang.strGiamGia & " " & Format(dt.Rows(0)("TienCK"), "#,##0") & vbCrLf
            End If
            If IIf(IsDBNull(dt.Rows(0)("TienThue")), 0, dt.Rows(0)("TienThue")) <> 0 Then
                StrThuNgan = StrThuNgan & MdBanHang.strThue & " " & Format(dt.Rows(0)("TienThue"), "#,##0") & vbCrLf
            End If

            If IIf(IsDBNull(dt.Rows(0)("TienPhiPhucVu")), 0, dt.Rows(0)("TienPhiPhucVu")) <> 0 Or IIf(IsDBNull(dt.Rows(0)("TienCK")), 0, dt.Rows(0)("TienCK")) <> 0 Or IIf(IsDBNull(dt.Rows(0)("TienThue")), 0, dt.Rows(0)("TienThue")) <> 0 Then
                StrThuNgan = StrThuNgan & MdBanHang.strTongTienPhaiTra & " " & Format(dt.Rows(0)("TongTien"), "#,##0") & vbCrLf
            End If
            If IIf(IsDBNull(dt.Rows(0)("TamUng")), 0, dt.Rows(0)("TamUng")) <> 0 Then
                StrThuNgan = StrThuNgan & MdBanHang.strDatCoc & " " & Format(dt.Rows(0)("TamUng"), "#,##0") & vbCrLf
                ConLai = dt.Rows(0)("TongTien") - dt.Rows(0)("TamUng")
                StrThuNgan = StrThuNgan & MdBanHang.strConLai & " " & Format(ConLai, "#,##0") & vbCrLf
            End If

            dt.Rows(0)("TongCong") = StrThuNgan
            dt_Company = New DataTable
            '** Lay thong tin cong ty
            GetCompany_Info(dt_Company)
            ' The name has to match the data source name the template expects for company details.
            dt_Company.TableName = "dtDC"
            ds = New DataSet
            '*************************

            If dtItemLeft.Rows.Count > 0 Then
                ds.Clear()
                dt_Item = dtItemLeft.Copy()
                dt_Item.TableName = "Item"
                ds.Tables.Add(dt)
                ds.Tables.Add(dt_Item)
                ds.Tables.Add(dt_Company)
                rpt = New FastReport.Report
                ' Each copy reloads the template into the same Report object, re-registers ds and
                ' prints.
                For z = 1 To SoLanInPhieu
                    ReportPath = Application.StartupPath & "\BaoCao\Reports\" & PhieuTachBillMacDinh
                    rpt.Load(ReportPath)
                    rpt.RegisterData(ds)
                    For i = 0 To ds.Tables.Count - 1
                        rpt.GetDataSource(ds.Tables(i).TableName).Enabled = True
                    Next
                    'In truc tiep
                    If TenMayIn <> "" Then
                        rpt.PrintSettings.Printer = TenMayIn
                    End If
                    rpt.PrintSettings.ShowDialog = False 'khong hien thi form in
                    rpt.Print()
                Next
            End If

            '*** Tách bill bên right
            If dtItemRight.Rows.Count > 0 Then
                dtBill_Item = New DataTable
                ' Filtering a copy means setting RowFilter does not touch dtItemRight's own
                ' DefaultView.
                dtBill_Item = dtItemRight.Copy()
                dt_Item1 = New DataTable
                dt_Item1 = dtItemRight.Copy()
                dt_Item1.Clear()
                dtBillStt = New DataTable
                dtBillStt.Columns.Add("STT", GetType(Integer))
                ' Builds the distinct Bill numbers in order of first appearance. Example: lines
                ' with Bill 2, 1, 2, 3 give STT rows 2, 1, 3, so three split bills print in that
                ' order.
                For Each dr In dtItemRight.Rows
                    If dtBillStt.Select("STT = " & dr("Bill") & "").Length = 0 Then
                        dr_BillStt = dtBillStt.NewRow
                        dr_BillStt("STT") = dr("Bill")
                        dtBillStt.Rows.Add(dr_BillStt)
                    End If
                Next
                ' If the main bill was printed, Info and the company table are already in ds.
                ' Adding them again would fail, because a DataTable can belong to only one
                ' DataSet.
                If Not ds.Tables.Contains("Info") Then
                    ds.Tables.Add(dt)
                    ds.Tables.Add(dt_Company)
                End If
                For Each drS As DataRow In dtBillStt.Rows
                    dt_Item1.Clear()
                    ' RowFilter plus ToTable yields a new table holding only the current bill's
                    ' lines.
                    dtBill_Item.DefaultView.RowFilter = "Bill = " & drS("STT") & ""
                    dt_Item1 = dtBill_Item.DefaultView.ToTable()

                    ' The previous bill's Item table is removed first, so the name is free and the
                    ' report sees only the current bill's lines.
                    If ds.Tables.Contains("Item") Then ds.Tables.Remove("Item")
                    dt_Item.Clear()
                    dt_Item = dt_Item1.Copy()
                    dt_Item.TableName = "Item"
                    ds.Tables.Add(dt_Item)

                    ' A fresh Report is loaded for each split bill, and each split bill prints
                    ' once, not SoLanInPhieu times.
                    rpt1 = New FastReport.Report
                    ReportPath1 = Application.StartupPath & "\BaoCao\Reports\" & PhieuTachBillMacDinh
                    rpt1.Load(ReportPath1)
                    rpt1.RegisterData(ds)
                    For j = 0 To ds.Tables.Count - 1
                        rpt1.GetDataSource(ds.Tables(j).TableName).Enabled = True
                    Next
                    'In truc tiep
                    If TenMayIn <> "" Then
                        rpt1.PrintSettings.Printer = TenMayIn
                    End If
                    rpt1.PrintSettings.ShowDialog = False 'khong hien thi form in
                    rpt1.Print()
                Next
            End If
            Me.Cursor = Cursors.Default
            ' The beep signals that all printing finished without an exception.
            Beep()
        Catch ex As Exception
            ' On error the cursor is restored and the message is shown. Bills already sent before
            ' the failure are not recalled.
            Me.Cursor = Cursors.Default
            MsgBox("Lỗi:" & ex.Message, , "Thong Bao")
        End Try
    End Sub

#End Region

End Class
