' Lets staff move item rows from one open sales slip, picked by strMaPhieu and shown in gLeft, to
' another area and code (MaKV/MaBan), shown in gRight, and then save the result. On Load, LoadData
' fills the area combos and reads the source slip. Picking a target area fills cboMaBan02, and
' picking a target code reloads both sides. btnLeft and btnAllLeft move quantities between dtItem1
' and dtItem2 in memory only. btnF4 writes one of three outcomes in a single transaction: move,
' merge or split. It then closes the form, and FormClosing raises aaReloadChungTu with the
' resulting codes only after such a save.
Imports sys_ConData


Public Class S04F_TachBan
    ''' <summary>
    ''' The "1" tables hold the source slip's header and items; the "2" tables hold the target's.
    ''' Every header is read at Rows(0), so code touching a header assumes the procedures returned
    ''' at least one row.
    ''' </summary>
    Dim dtInfo1, dtInfo2 As DataTable
    Dim dtItem1, dtItem2 As DataTable
    Dim drItem1, drItem2 As DataRow
    ''' <summary>
    ''' Return-slip header and items loaded by the KHTraHang procedures for each side. In btnF4 they
    ''' are re-keyed, copied or deleted together with the item rows.
    ''' </summary>
    Dim dtReturnInfo1, dtReturnInfo2 As DataTable
    Dim dtReturnItem1, dtReturnItem2 As DataTable
    Dim drReturnItem1, drReturnItem2 As DataRow
    ''' <summary>
    ''' dtKhuVuc feeds both area combos; dtBan holds the codes offered in cboMaBan02 for the chosen
    ''' target area.
    ''' </summary>
    Dim dtKhuVuc, dtBan As DataTable
    Dim strMaPhieu As String = ""
    Dim strMaKV, strMaBan As String
    'Khai bao bien de: doi ma don vi co so
    Dim counter As sys_COUNTER.sys_cCounter

    ''' <summary>
    ''' Raised once from FormClosing after a successful save. It carries the kept slip's ID1, the
    ''' second slip's ID1 (set only by a split, else ""), the area code and name, and MaBan.
    ''' </summary>
    Public Event aaReloadChungTu(ByVal MaPhieu As String, ByVal MaPhieu2 As String, ByVal MaKV As String, ByVal TenKV As String, ByVal MaBan As String)
    ''' <summary>
    ''' Set to True just before Close in btnF4, so closing the form without saving raises no event.
    ''' </summary>
    Dim isTachBan As Boolean = False
    ''' <summary>
    ''' Filled by whichever btnF4 branch ran, then passed to aaReloadChungTu.
    ''' </summary>
    Dim aaMaPhieu, aaMaPhieu2, aaMaKV, aaTenKV, aaMaBan As String
    ''' <summary>
    ''' True when the source header's TinhGio flag is set. It hides btnLeft, so only the move-all
    ''' button can be used, and it makes btnAllLeft add TienGio2 rows when the area changes.
    ''' </summary>
    Dim bTinhGio As Boolean = False
    ''' <summary>
    ''' Private copy of the caller's table, looked up by MaHang for TienGio2 rows. It stays Nothing
    ''' with the parameterless constructor, which is why btnAllLeft checks it first.
    ''' </summary>
    Dim dtChietKhauHangHoa As DataTable
    ''' <summary>
    ''' 0 means not asked yet; 1 keeps each row's GiaBan; 2 looks up the target area's price. It is
    ''' never set back to 0, so the question is asked at most once per form.
    ''' </summary>
    Dim intTinhGiaMoi As Integer = 0
    ''' <summary>
    ''' Set by btlLeft_Click when a move throws, and cleared by btnAllLeft before its loop, so a
    ''' failing move stops the loop.
    ''' </summary>
    Dim bLoiChuyen As Boolean = False
    ''' <summary>
    ''' Price used both to match an existing target row and to price a new one. It comes from
    ''' MdBanHang.GetPrice or from the selected row's GiaBan and is kept between clicks.
    ''' </summary>
    Dim Price As Double = 0


    ''' <summary>
    ''' Stand-alone constructor with fixed user and language values. It builds its own connection,
    ''' security and counter objects and leaves dtChietKhauHangHoa as Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        'Khai bao bien truy cap du lieu
        strUser = "admin"
        lg = "v"
        obj = New sys_ConData.sys_ConData
        sec = New sg_Sercurity.sg_Sercurity(strUser, lg)
        ' The counter is given obj, so it must be created after obj.
        counter = New sys_COUNTER.sys_cCounter(obj)


        strMaPhieu = ""
        strMaKV = ""
        strMaBan = ""
        dtInfo1 = New DataTable
        dtInfo2 = New DataTable
        dtItem1 = New DataTable
        dtItem2 = New DataTable

    End Sub

    ''' <summary>
    ''' Main constructor. It shares the caller's connection and security objects, so btnF4's
    ''' transaction runs on the caller's connection. dtCKHH must not be Nothing, because Copy is
    ''' called on it.
    ''' </summary>
    Public Sub New(ByVal dtCKHH As DataTable, ByVal objdata As sys_ConData.sys_ConData, _
                   ByVal objsec As sg_Sercurity.sg_Sercurity, ByVal MaKV As String, ByVal MaBan As String, ByVal MaPhieu As String, _
                   ByVal User As String, ByVal lang As String)
        InitializeComponent()

        'Khai bao bien truy cap du lieu
        lg = lang
        strUser = User
        obj = objdata
        sec = objsec

        strMaPhieu = MaPhieu
        strMaKV = MaKV
        strMaBan = MaBan
        dtInfo1 = New DataTable
        dtInfo2 = New DataTable
        dtItem1 = New DataTable
        dtItem2 = New DataTable

        ' Created after obj is assigned, so the counter uses the caller's connection.
        counter = New sys_COUNTER.sys_cCounter(obj)
        ' A copy, so lookups here never change the caller's table.
        dtChietKhauHangHoa = dtCKHH.Copy
    End Sub

    ''' <summary>
    ''' Fills the combos and loads the source side. Errors are rethrown to the Load handler instead
    ''' of being shown here.
    ''' </summary>
    Private Sub LoadData()
        Try
            Dim Danhmuc As New S00_DanhMuc.S00C_DanhMuc(obj, lg)
            dtKhuVuc = Danhmuc.GetCodeName_KhuVuc
            cboMaKV01.aaDataSource = dtKhuVuc
            cboMaKV02.aaDataSource = dtKhuVuc
            ' Only the source side is preset; the target combos stay empty until the user picks an
            ' area and then a code.
            cboMaKV01.aaValueCode = strMaKV
            txtMaBan.aaText = strMaBan

            ' If the source header procedure returns no row, dtInfo1.Rows(0) below throws and the
            ' error is rethrown out of Load.
            GetData(strMaPhieu)
            ' Drawing is paused while the grid is rebound and its columns are formatted, then
            ' turned back on.
            gLeft.Redraw = False
            gLeft.DataSource = dtItem1
            formatgridLeft()
            gLeft.Redraw = True
            If dtInfo1.Rows(0)("TinhGio") = True Then
                bTinhGio = True
                btnLeft.Visible = False
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Loads the source slip's header, items, return header and return items by ID1. Each
    ''' Add_NewCommand starts a fresh command, and the Add_MyParametersCommand calls after it attach
    ''' to that command, so the order of these calls matters. Errors are shown, not rethrown, so the
    ''' tables may be only partly refreshed.
    ''' </summary>
    Private Sub GetData(ByVal ID1 As String)
        Try
            dtInfo1.Rows.Clear()
            dtItem1.Rows.Clear()
            obj.Add_NewCommand("S04S_GetData_HoaDonBan_Info_Tmp", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)

            ' The result replaces the table object, so any grid bound to the old table must be
            ' rebound, as callers do right after calling this.
            dtInfo1 = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            obj.Add_NewCommand("S04S_GetData_HoaDonBan_Item_Tmp", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            dtItem1 = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            obj.Add_NewCommand("S04S_GetData_KHTraHang_Info_Tmp", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            dtReturnInfo1 = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            obj.Add_NewCommand("S04S_GetData_KHTraHang_Item_Tmp", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            dtReturnItem1 = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

        Catch ex As Exception
            MessageBox.Show("Error:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the target side by area and code. dtInfo2 comes back empty when the target has no open
    ''' slip, and btnF4 chooses its branch from that row count.
    ''' </summary>
    Private Sub GetData(ByVal MaKV As String, ByVal MaBan As String)
        Try
            dtInfo2.Rows.Clear()
            dtItem2.Rows.Clear()
            obj.Add_NewCommand("S00S_GetData_HoaDonBan_Info_Temp", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, MaBan)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, MaKV)
            dtInfo2 = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            obj.Add_NewCommand("CF01S_GetData_HoaDonBan_Item_Temp", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, MaBan)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, MaKV)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            dtItem2 = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            obj.Add_NewCommand("CF01S_GetData_KHTraHang_Item_Temp", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, MaBan)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, MaKV)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            dtReturnItem2 = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            obj.Add_NewCommand("S00S_GetData_KHTraHang_Info_Temp", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, MaBan)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, MaKV)
            dtReturnInfo2 = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        Catch ex As Exception
            MessageBox.Show("Error:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Function GetDataBanChuaInHoaDon(ByVal KhuVuc As String, ByVal MaPhieu As String) As DataTable
        Try
            obj.Add_NewCommand("S00S_GetListBan_ChuaInHoaDon", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@MaKV", SqlDbType.NVarChar, KhuVuc)
            obj.Add_MyParametersCommand("@MaPhieu", SqlDbType.NVarChar, MaPhieu)
            Return obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Format gLeft"
    'Format lai lưới: căn giữa, căn trái, căn phải, đến tất cả các cột của lưới
    Private Sub formatgridLeft()
        Try
            ' Both grids share the "S04F_HoaDonBan.gItem" layout key, so they show the same
            ' columns in the same order.
            sys_Utility.sys_Utility.SetFormatGrid(gLeft, "S04F_HoaDonBan.gItem", obj, lg)

            Dim i As Integer
            ' Starts at column 1, leaving column 0 alone, and hides any column the layout sized 0
            ' to 2 wide.
            For i = 1 To gLeft.Cols.Count - 1
                If gLeft.Cols(i).Width >= 0 And gLeft.Cols(i).Width < 3 Then
                    gLeft.Cols(i).Visible = False
                End If
            Next

        Catch ex As Exception
            MessageBox.Show("Lỗi formatgridLeft:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
#End Region
#Region "Format gRight"
    'Format lai lưới: căn giữa, căn trái, căn phải, đến tất cả các cột của lưới
    Private Sub formatgridRight()

        Try
            ' Same layout key and hiding rule as gLeft, so moved rows line up column for column.
            sys_Utility.sys_Utility.SetFormatGrid(gRight, "S04F_HoaDonBan.gItem", obj, lg)

            Dim i As Integer
            For i = 1 To gRight.Cols.Count - 1
                If gRight.Cols(i).Width >= 0 And gRight.Cols(i).Width < 3 Then
                    gRight.Cols(i).Visible = False
                End If
            Next

        Catch ex As Exception
            MessageBox.Show("Lỗi formatgridRight:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
#End Region

#Region "TinhTongTien"
    ''' <summary>
    ''' Recomputes a header's totals from its item rows and, when return items exist, the return
    ''' header's totals. For example, TienHang 500000 with CK 10 and PhiPhucVu 5, both as
    ''' percentages, gives TienCK 50000, service 25000 and TongTien 500000 - 50000 + 0 + 25000 =
    ''' 475000.
    ''' </summary>
    Private Sub TinhTongTien(ByRef Info As DataTable, ByRef Item As DataTable, ByRef ReturnInfo As DataTable, ByRef ReturnItem As DataTable)
        Try
            Dim bSTTamUng As Boolean = False
            If Info.Rows(0)("TamUng") <> Info.Rows(0)("TongTien") Then
                bSTTamUng = True
            Else
                bSTTamUng = False
            End If
            Info.Rows(0)("TienHang") = sys_Utility.sys_Utility.LamTronSo(sys_Utility.sys_Utility.Sum_Col(Item, "ThanhTien"), 2)
            ' While STTien is False, the discount amount follows the percentage; when it is True,
            ' the stored TienCK amount is kept as entered.
            If Info.Rows(0)("STTien") = False Then
                Info.Rows(0)("TienCK") = Info.Rows(0)("TienHang") * Info.Rows(0)("CK") / 100
            End If
            If Info.Rows(0)("STTienPVu") = False Then
                Info.Rows(0)("TienPhiPhucVu") = Info.Rows(0)("PhiPhucVu") * Info.Rows(0)("TienHang") / 100
            End If
            ' The flags are derived again from the result: a fixed amount that happens to equal
            ' the percentage amount clears its flag.
            If Info.Rows(0)("TienCK") = Info.Rows(0)("TienHang") * Info.Rows(0)("CK") / 100 Then
                Info.Rows(0)("STTien") = False
            Else
                Info.Rows(0)("STTien") = True
            End If

            If Info.Rows(0)("TienPhiPhucVu") = Info.Rows(0)("PhiPhucVu") * Info.Rows(0)("TienHang") / 100 Then
                Info.Rows(0)("STTienPVu") = False
            Else
                Info.Rows(0)("STTienPVu") = True
            End If
            ' Tax is always zeroed here, so TongTien never includes it.
            Info.Rows(0)("TienThue") = 0
            Info.Rows(0)("TongTien") = Info.Rows(0)("TienHang") - Info.Rows(0)("TienCK") + Info.Rows(0)("TienThue") + Info.Rows(0)("TienPhiPhucVu")

            ' The return header is touched only when return items exist; ReturnInfo then needs a
            ' row at index 0.
            If ReturnItem.Rows.Count > 0 Then
                ReturnInfo.Rows(0)("TienHang") = sys_Utility.sys_Utility.Sum_Col(ReturnItem, "ThanhTien")
                ReturnInfo.Rows(0)("TongTien") = sys_Utility.sys_Utility.Sum_Col(ReturnItem, "ThanhTien")
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "TinhTongSoGioVaTienGio"
    ''' <summary>
    ''' Sums SoLuong and ThanhTien of the TienGio and TienGio2 rows in dtItem2, compared
    ''' case-insensitively and skipping deleted or detached rows, into the source header. For
    ''' example, rows of 1.5 h/30000 and 0.5 h/10000 give SoGio 2 and TienGio 40000.
    ''' </summary>
    Private Sub TinhTongSoGioVaTienGio()
        Try
            Dim SoGio As Double = 0
            Dim TienGio As Double = 0
            Dim dr As DataRow
            For Each dr In dtItem2.Rows
                If dr.RowState <> DataRowState.Deleted And dr.RowState <> DataRowState.Detached Then
                    If dr("MaHang").ToString.ToLower = "TienGio".ToLower OrElse dr("MaHang").ToString.ToLower = "TienGio2".ToLower Then
                        SoGio += dr("SoLuong")
                        TienGio += dr("ThanhTien")
                    End If
                End If
            Next
            dtInfo1.Rows(0)("SoGio") = SoGio
            dtInfo1.Rows(0)("TienGio") = TienGio
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region


    Private Sub S04F_TachBan_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' False unless btnF4 finished, so closing the form any other way tells the caller nothing.
        If (isTachBan) Then
            RaiseEvent aaReloadChungTu(aaMaPhieu, aaMaPhieu2, aaMaKV, aaTenKV, aaMaBan)
        End If

    End Sub

    Private Sub S04F_TachBan_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' All loading runs from Load, after the constructor has set the codes it uses.
        LoadData()

    End Sub

    Private Sub cboMaKV02_aaItemSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMaKV02.aaItemSelected
        Try
            ' The target code is cleared first, so a code from the previously chosen area cannot
            ' stay selected.
            cboMaBan02.aaValueCode = ""
            dtBan = GetDataBanChuaInHoaDon(cboMaKV02.aaValueCode, strMaPhieu)
            cboMaBan02.aaDataSource = dtBan
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    Private Sub cboMaBan02_aaItemSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMaBan02.aaItemSelected
        Try
            ' Both sides are reread from the database, which discards any moves not yet saved with
            ' btnF4.
            GetData(strMaPhieu)
            gLeft.Redraw = False
            gLeft.DataSource = dtItem1
            formatgridLeft()
            gLeft.Redraw = True

            GetData(cboMaKV02.aaValueCode, cboMaBan02.aaValueCode)
            gRight.Redraw = False
            gRight.DataSource = dtItem2
            formatgridRight()
            gRight.Redraw = True

        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Moves the selected gLeft row, one unit at a time, into dtItem2, merging into an equal target
    ''' row when one exists. Grid row r maps to dtItem1.Rows(r - 1); row 0 is not a data row, so Row
    ''' &lt;= 0 means nothing is selected.
    ''' </summary>
    Private Sub btlLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.Click
        Try

            If gLeft.Row <= 0 Then
                Exit Sub
            End If
            ' No move can happen until both a target area and a target code are chosen.
            If cboMaKV02.aaValueCode = "" OrElse cboMaBan02.aaValueCode = "" Then
                Exit Sub
            End If

            ' The price question comes up only when the areas differ. Cancel leaves intTinhGiaMoi
            ' at 0 and moves nothing.
            If Me.intTinhGiaMoi = 0 And Me.cboMaKV01.aaValueCode <> Me.cboMaKV02.aaValueCode Then
                Dim MsgBoxResult As DialogResult = MessageBox.Show("Bạn có muốn tính giá theo khu vực mới không?", "RalneTix", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If MsgBoxResult = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                ElseIf MsgBoxResult = Windows.Forms.DialogResult.No Then
                    intTinhGiaMoi = 1 ' Giữ giá cũ
                ElseIf MsgBoxResult = Windows.Forms.DialogResult.Yes Then
                    intTinhGiaMoi = 2 ' tính giá mới
                End If
            End If
            Dim indexItems2 As Integer = -1
            Dim indexItems1 As Integer = -1
            Dim drItems1() As DataRow
            Dim drItems2() As DataRow

            ' TienGio and TienGio2 rows are never repriced; they keep the amounts they were
            ' charged with.
            If intTinhGiaMoi = 2 And gLeft(gLeft.Row, "MaHang").ToString.ToLower <> "TienGio".ToLower And gLeft(gLeft.Row, "MaHang").ToString.ToLower <> "TienGio2".ToLower Then

                If dtInfo2.Rows.Count > 0 Then

                    ' If the target slip's Field3 holds a date, its hour and minute choose the
                    ' price; otherwise the current time is used.
                    If IsDate(dtInfo2.Rows(0)("Field3")) = True Then
                        Price = MdBanHang.GetPrice(gLeft(gLeft.Row, "MaHang"), Me.cboMaKV02.aaValueCode, CDate(dtInfo2.Rows(0)("Field3")).Hour, CDate(dtInfo2.Rows(0)("Field3")).Minute)
                    Else
                        Price = MdBanHang.GetPrice(gLeft(gLeft.Row, "MaHang"), Me.cboMaKV02.aaValueCode, Now.Hour, Now.Minute)

                    End If
                Else
                    Price = MdBanHang.GetPrice(gLeft(gLeft.Row, "MaHang"), Me.cboMaKV02.aaValueCode, Now.Hour, Now.Minute)

                End If

            ElseIf intTinhGiaMoi = 1 Then
                Price = gLeft(gLeft.Row, "GiaBan")
            End If
            ' Finds a target row with the same MaHang, price, TrangThai and CK to merge into. For
            ' example, MaHang A at 20000, status 0 and CK 0 gives the filter "MaHang = 'A' and
            ' GiaBan = 20000 and TrangThai = 0 and CK = 0".
            drItems2 = dtItem2.Select("MaHang = '" & gLeft(gLeft.Row, "MaHang") & "' and GiaBan = " & Price.ToString & " and TrangThai = " & gLeft(gLeft.Row, "TrangThai") & " and CK = " & gLeft(gLeft.Row, "CK").ToString)


            ' A new target row is made when nothing matches. TienGio2 rows are always kept as
            ' separate rows.
            If drItems2.Length = 0 OrElse gLeft(gLeft.Row, "MaHang").ToString.ToLower = "TienGio2".ToLower Then
                drItem2 = dtItem2.NewRow

                drItem1 = dtItem1.Rows(gLeft.Row - 1)

                ' Every column is copied, including ID1, which btnF4 later re-keys to the target
                ' slip.
                drItem2.ItemArray = drItem1.ItemArray


                ' Normal items move one unit while more than one is left. For example, SoLuong 3
                ' leaves 2 in the source and puts 1 in the target. TienGio and TienGio2 rows move
                ' whole: the copy keeps the full SoLuong and the source drops to 0.
                If drItem1("SoLuong") > 1 Then
                    If drItem1("MaHang").ToString.ToLower <> "TienGio".ToLower And drItem1("MaHang").ToString.ToLower <> "TienGio2".ToLower Then
                        drItem2("SoLuong") = 1
                        drItem1("SoLuong") = drItem1("SoLuong") - 1
                    Else
                        drItem1("SoLuong") = 0
                    End If

                Else
                    If drItem1("MaHang").ToString.ToLower <> "TienGio".ToLower And drItem1("MaHang").ToString.ToLower <> "TienGio2".ToLower Then
                        drItem2("SoLuong") = drItem1("SoLuong")
                        drItem1("SoLuong") = 0
                    Else
                        drItem1("SoLuong") = 0
                    End If

                End If

                ' Line totals are recomputed. For example, 2 × 20000 with CK 10 gives TienHang
                ' 40000, TienCK 4000 and ThanhTien 36000.
                drItem1("TienHang") = drItem1("SoLuong") * drItem1("GiaBan")
                drItem1("TienCK") = drItem1("SoLuong") * drItem1("GiaBan") * drItem1("CK") / 100
                drItem1("ThanhTien") = drItem1("TienHang") - drItem1("TienCK")

                If drItem1("SoLuong") = 0 Then
                    ' An emptied source row is removed, so the bound gLeft drops it and the
                    ' selection shifts.
                    dtItem1.Rows.Remove(drItem1)
                End If

                ' The looked-up price applies only to the new target row and only to non-time
                ' items.
                If intTinhGiaMoi = 2 And drItem2("MaHang").ToString.ToLower <> "TienGio".ToLower And drItem2("MaHang").ToString.ToLower <> "TienGio2".ToLower Then
                    drItem2("GiaBan") = Price
                End If

                Dim dblTienHang As Double = drItem2("SoLuong") * drItem2("GiaBan")
                drItem2("TienHang") = dblTienHang
                Dim dblTienCK As Double = dblTienHang * drItem2("CK") / 100
                drItem2("TienCK") = dblTienCK
                drItem2("ThanhTien") = dblTienHang - dblTienCK
                dtItem2.Rows.Add(drItem2)

            ElseIf drItems2.Length > 0 And gLeft(gLeft.Row, "MaHang").ToString.ToLower <> "TienGio2".ToLower Then
                drItems1 = dtItem1.Select("MaHang = '" & gLeft(gLeft.Row, "MaHang") & "' and GiaBan = " & gLeft(gLeft.Row, "GiaBan") & " and TrangThai = " & gLeft(gLeft.Row, "TrangThai") & " and CK = " & gLeft(gLeft.Row, "CK").ToString)
                indexItems1 = dtItem1.Rows.IndexOf(drItems1(0))
                indexItems2 = dtItem2.Rows.IndexOf(drItems2(0))

                drItem1 = dtItem1.Rows(gLeft.Row - 1)
                ' More than one unit moves one unit; otherwise the whole remaining quantity moves,
                ' such as 0.5 of an item.
                If dtItem1.Rows(indexItems1)("SoLuong") > 1 Then
                    dtItem2.Rows(indexItems2)("SoLuong") += 1
                    dtItem1.Rows(indexItems1)("SoLuong") -= 1
                Else
                    dtItem2.Rows(indexItems2)("SoLuong") += drItem1("SoLuong")
                    dtItem1.Rows(indexItems1)("SoLuong") = 0
                End If

                dtItem1.Rows(indexItems1)("TienHang") = dtItem1.Rows(indexItems1)("SoLuong") * dtItem1.Rows(indexItems1)("GiaBan")
                dtItem1.Rows(indexItems1)("TienCK") = dtItem1.Rows(indexItems1)("SoLuong") * dtItem1.Rows(indexItems1)("GiaBan") * dtItem1.Rows(indexItems1)("CK") / 100
                dtItem1.Rows(indexItems1)("ThanhTien") = dtItem1.Rows(indexItems1)("TienHang") - dtItem1.Rows(indexItems1)("TienCK")
                If dtItem1.Rows(indexItems1)("SoLuong") = 0 Then
                    dtItem1.Rows.Remove(dtItem1.Rows(indexItems1))
                End If
                ' The merged target line's totals are recomputed from its new quantity.
                Dim dblTienHang1 As Double = dtItem2.Rows(indexItems2)("SoLuong") * dtItem2.Rows(indexItems2)("GiaBan")
                dtItem2.Rows(indexItems2)("TienHang") = dblTienHang1
                Dim dblTienCK1 As Double = dblTienHang1 * dtItem2.Rows(indexItems2)("CK") / 100
                dtItem2.Rows(indexItems2)("TienCK") = dblTienCK1
                dtItem2.Rows(indexItems2)("ThanhTien") = dblTienHang1 - dblTienCK1
            End If

        Catch ex As Exception
            ' Lets btnAllLeft stop its loop after a failed move.
            bLoiChuyen = True
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

    End Sub
    Private Sub btnAllLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllLeft.Click
        ' Both target combos must be set before anything moves.
        If cboMaKV02.aaValueCode = "" Then
            Exit Sub
        End If
        If cboMaBan02.aaValueCode = "" Then
            Exit Sub
        End If
        ' Each click moves one unit or one row, and the loop stops once gLeft has no data row
        ' selected. If the price question was cancelled, intTinhGiaMoi stays 0 and nothing moves,
        ' and a move that failed moves nothing either, so the exit check keeps the loop from
        ' spinning forever.
        bLoiChuyen = False
        While gLeft.Row > 0
            btlLeft_Click(Nothing, Nothing)
            If bLoiChuyen Or (intTinhGiaMoi = 0 And cboMaKV01.aaValueCode <> cboMaKV02.aaValueCode) Then
                Exit Sub
            End If
        End While

        ' After everything is moved to a different area, time-based slips are charged for the time
        ' spent in the source area. MdBanHang.TinhTienGio is given the source area, the entry
        ' date, hour and minute, and the current time; each result row becomes one TienGio2 row.
        If bTinhGio = True And cboMaKV01.aaValueCode <> cboMaKV02.aaValueCode Then
            Dim dtResult As New DataTable
            dtResult = MdBanHang.TinhTienGio(cboMaKV01.aaValueCode, MdBanHang.LayMaTinhGio, dtInfo1.Rows(0)("NgayVao1"), dtInfo1.Rows(0)("GioVao1"), dtInfo1.Rows(0)("PhutVao1"), Date.Now, Now.Hour, Now.Minute)
            If dtResult.Rows.Count > 0 Then
                For Each dr As DataRow In dtResult.Rows
                    drItem2 = dtItem2.NewRow
                    drItem2("MaHang") = "TienGio2"
                    drItem2("TenHang") = dr("TenGio")
                    drItem2("SoLuong") = dr("SoGio")
                    drItem2("GiaBan") = dr("DonGia")
                    drItem2("CK") = 0
                    drItem2("TienCK") = 0
                    drItem2("TienHang") = dr("SoTien")
                    drItem2("ThanhTien") = drItem2("TienHang") - drItem2("TienCK")
                    drItem2("GhiChu") = dr("GhiChu")
                    drItem2("TrangThai") = 0
                    drItem2("ID") = 0
                    ' ID1 is set to the source slip here; btnF4 re-keys the row to whichever slip
                    ' it is saved under.
                    drItem2("ID1") = strMaPhieu
                    drItem2("Huy") = 0
                    drItem2("GiaTruoc") = 0
                    drItem2("GiaVon") = 0
                    drItem2("KhuyenMai") = 0
                    drItem2("CK2") = 0
                    drItem2("TienCK2") = 0
                    drItem2("MaKho") = "KBH"

                    drItem2("STTien") = 0
                    drItem2("STCK") = 0
                    ' The charge is recorded under the source area and code, since that is where
                    ' the time was spent.
                    drItem2("KhuVuc") = cboMaKV01.aaValueCode
                    drItem2("Ban") = txtMaBan.aaText

                    ' Entry time comes from the source header; exit time is now.
                    drItem2("NgayVao") = dtInfo1.Rows(0)("NgayVao1")
                    drItem2("GioVao") = dtInfo1.Rows(0)("GioVao1")
                    drItem2("PhutVao") = dtInfo1.Rows(0)("PhutVao1")
                    drItem2("NgayRa") = Date.Now
                    drItem2("GioRa") = Date.Now.Hour
                    drItem2("PhutRa") = Date.Now.Minute


                    ' The discount table applies only when exactly one of its rows has MaHang
                    ' TienGio2.
                    If dtChietKhauHangHoa IsNot Nothing Then
                        If dtChietKhauHangHoa.Select("MaHang = '" & drItem2("MaHang") & "'").Length = 1 Then
                            Dim dr1() As DataRow
                            dr1 = dtChietKhauHangHoa.Select("MaHang = '" & drItem2("MaHang") & "'")

                            ' With STCK False, the percentage gives the amount: SoLuong 2, GiaBan
                            ' 30000 and CK 10 give TienCK 6000. With STCK True, the fixed amount
                            ' gives the percentage back: 6000 × 100 / 60000 = 10. DBNull is
                            ' counted as 0, and the division is skipped when SoLuong × GiaBan is
                            ' 0.
                            If dr1(0)("STCK") = False Then
                                drItem2("CK") = dr1(0)("CK")
                                drItem2("STCK") = False
                                drItem2("TienCK") = IIf(IsDBNull(drItem2("SoLuong")) = True, 0, drItem2("SoLuong")) * IIf(IsDBNull(drItem2("GiaBan")) = True, 0, drItem2("GiaBan")) * IIf(IsDBNull(drItem2("CK")) = True, 0, drItem2("CK")) / 100
                            ElseIf dr1(0)("STCK") = True Then
                                drItem2("TienCK") = dr1(0)("TienCK")
                                drItem2("STCK") = True
                                If drItem2("TienCK") <> 0 Then
                                    If IIf(IsDBNull(drItem2("SoLuong")) = True, 0, drItem2("SoLuong")) * IIf(IsDBNull(drItem2("GiaBan")) = True, 0, drItem2("GiaBan")) <> 0 Then
                                        drItem2("CK") = IIf(IsDBNull(drItem2("TienCK")) = True, 0, drItem2("TienCK")) * 100 / (IIf(IsDBNull(drItem2("SoLuong")) = True, 0, drItem2("SoLuong")) * _
                                        IIf(IsDBNull(drItem2("GiaBan")) = True, 0, drItem2("GiaBan")))
                                    End If
                                End If
                            End If

                            ' TienHang keeps the SoTien from the time calculation, while ThanhTien
                            ' is rebuilt from SoLuong × GiaBan minus TienCK.
                            drItem2("ThanhTien") = IIf(IsDBNull(drItem2("SoLuong")) = True, 0, drItem2("SoLuong")) * IIf(IsDBNull(drItem2("GiaBan")) = True, 0, drItem2("GiaBan")) - IIf(IsDBNull(drItem2("TienCK")) = True, 0, drItem2("TienCK"))
                        End If
                    End If

                    dtItem2.Rows.Add(drItem2)
                Next
                ' The time totals go into the source header. Its entry time is then reset to now,
                ' so timing restarts from the move when that header is saved.
                TinhTongSoGioVaTienGio()
                dtInfo1.Rows(0)("NgayVao1") = Now
                dtInfo1.Rows(0)("GioVao1") = Now.Hour
                dtInfo1.Rows(0)("PhutVao1") = Now.Minute
            End If
        End If

    End Sub

    ''' <summary>
    ''' Saves the moves in one transaction, choosing a branch by row counts. The source emptied with
    ''' no target slip moves the source header to the new code. The source emptied with a target
    ''' slip merges into that slip and deletes the source. Rows left on both sides split the slip.
    ''' In every case the form closes with isTachBan True, and any error rolls back and keeps the
    ''' form open.
    ''' </summary>
    Private Sub btnF4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF4.Click
        Try
            Dim dr, dr1 As DataRow
            If dtItem1.Rows.Count = 0 And dtInfo2.Rows.Count = 0 Then
                dtInfo1.Rows(0)("MaKV") = cboMaKV02.aaValueCode
                dtInfo1.Rows(0)("MaBan") = cboMaBan02.aaValueCode
                ' The return slip follows the bill, and the totals follow the moved items, which
                ' may have taken the new area's prices.
                For Each dr In dtReturnInfo1.Rows
                    dr("MaKV") = cboMaKV02.aaValueCode
                    dr("MaBan") = cboMaBan02.aaValueCode
                Next
                ' Totals are taken from dtItem2, because every item now sits there under the same
                ' header.
                TinhTongTien(dtInfo1, dtItem2, dtReturnInfo1, dtReturnItem1)

                obj.BeginTransaction()

                ' Each header or item table is saved with UpdateTable over a select of its table,
                ' all inside the transaction begun above.
                obj.Add_NewCommand("Select * from S04T_HOADONBAN_INFO_tmp", sys_ConData.sys_ConData.cmdType.text)
                obj.UpdateTable(obj.Get_NewCommand, dtInfo1)

                obj.Add_NewCommand("Select * from S04T_PhieuTraHangKH_INFO_tmp", sys_ConData.sys_ConData.cmdType.text)
                obj.UpdateTable(obj.Get_NewCommand, dtReturnInfo1)

                For Each dr In dtItem2.Rows
                    dr("ID1") = dtInfo1.Rows(0)("ID1")
                Next
                ' AcceptChanges followed by SetAdded marks every row as new, so all of them are
                ' inserted after the delete below replaces the slip's old item rows.
                dtItem2.AcceptChanges()
                For Each dr In dtItem2.Rows
                    dr.SetAdded()
                Next
                ' The delete must run before the insert; otherwise the old item rows would remain
                ' beside the inserted ones.
                obj.Add_NewCommand("Delete S04T_HOADONBAN_ITEM_tmp where ID1 = @ID1", sys_ConData.sys_ConData.cmdType.text)
                obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, dtInfo1.Rows(0)("ID1"))
                obj.ExecCommand_ReturnTable(obj.Get_NewCommand)


                obj.Add_NewCommand("Select * from S04T_HOADONBAN_ITEM_tmp", sys_ConData.sys_ConData.cmdType.text)
                obj.UpdateTable(obj.Get_NewCommand, dtItem2)
                obj.CommitTransaction()

                ' Only one slip remains, so no second ID1 is reported.
                aaMaPhieu = dtInfo1.Rows(0)("ID1")
                aaMaPhieu2 = ""
                aaMaKV = dtInfo1.Rows(0)("MaKV")
                aaTenKV = cboMaKV02.aaValueName
                aaMaBan = dtInfo1.Rows(0)("MaBan")

                ' Logged with the action code ChuyenBan, using the source slip's ID1 and ID2 and
                ' both the old and new area and code.
                MdBanHang.GhiLogChuyenGopBan(dtInfo1.Rows(0)("ID1"), dtInfo1.Rows(0)("ID2"), txtMaBan.aaText, cboMaKV01.aaValueCode, cboMaBan02.aaValueCode, cboMaKV02.aaValueCode, "ChuyenBan")

            ElseIf dtItem1.Rows.Count = 0 And dtInfo2.Rows.Count > 0 Then
                ' dtItem2 holds the target's existing rows plus the moved ones; all are keyed to
                ' the target slip, and UpdateTable writes only the rows that changed.
                For Each dr In dtItem2.Rows
                    dr("ID1") = dtInfo2.Rows(0)("ID1")
                Next
                ' A target slip whose TrangThai is 0 takes the source slip's TrangThai.
                If dtInfo2.Rows(0)("TrangThai") = 0 Then
                    dtInfo2.Rows(0)("TrangThai") = dtInfo1.Rows(0)("TrangThai")
                End If

                ' A source return slip with no target return slip is copied, and its header and
                ' rows are marked as new and re-keyed to the target. When both exist, the source
                ' return rows are appended to the target's return items instead.
                If dtReturnInfo1.Rows.Count > 0 And dtReturnInfo2.Rows.Count = 0 Then
                    dtReturnInfo2 = dtReturnInfo1.Copy
                    dtReturnItem2 = dtReturnItem1.Copy

                    dtReturnInfo2.Rows(0).SetAdded()
                    dtReturnInfo2.Rows(0)("ID1") = dtInfo2.Rows(0)("ID1")
                    dtReturnInfo2.Rows(0)("MaKV") = dtInfo2.Rows(0)("MaKV")
                    dtReturnInfo2.Rows(0)("MaBan") = dtInfo2.Rows(0)("MaBan")
                    For Each dr In dtReturnItem2.Rows
                        dr.SetAdded()
                        dr("ID1") = dtInfo2.Rows(0)("ID1")
                    Next

                ElseIf dtReturnInfo1.Rows.Count > 0 And dtReturnInfo2.Rows.Count > 0 Then
                    For Each dr In dtReturnItem1.Rows
                        drReturnItem2 = dtReturnItem2.NewRow
                        drReturnItem2.ItemArray = dr.ItemArray

                        drReturnItem2("ID1") = dtInfo2.Rows(0)("ID1")

                        dtReturnItem2.Rows.Add(drReturnItem2)
                    Next
                End If

                ' The target's totals now include the merged items and any copied return rows.
                TinhTongTien(dtInfo2, dtItem2, dtReturnInfo2, dtReturnItem2)

                obj.BeginTransaction()

                obj.Add_NewCommand("Select * from S04T_HOADONBAN_INFO_tmp", sys_ConData.sys_ConData.cmdType.text)
                obj.UpdateTable(obj.Get_NewCommand, dtInfo2)

                obj.Add_NewCommand("Select * from S04T_HOADONBAN_ITEM_tmp", sys_ConData.sys_ConData.cmdType.text)
                obj.UpdateTable(obj.Get_NewCommand, dtItem2)

                obj.Add_NewCommand("Select * from S04T_PhieuTraHangKH_INFO_tmp", sys_ConData.sys_ConData.cmdType.text)
                obj.UpdateTable(obj.Get_NewCommand, dtReturnInfo2)

                obj.Add_NewCommand("Select * from S04T_PhieuTraHangKH_ITEM_tmp", sys_ConData.sys_ConData.cmdType.text)
                obj.UpdateTable(obj.Get_NewCommand, dtReturnItem2)

                ' After the target is saved, the source slip's return items, return header, items
                ' and header are deleted by strMaPhieu, all in the same transaction.
                obj.Add_NewCommand("Delete S04T_PhieuTraHangKH_ITEM_tmp where ID1 = @ID1", sys_ConData.sys_ConData.cmdType.text)
                obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
                obj.ExecCommand_NoReturn(obj.Get_NewCommand)

                obj.Add_NewCommand("Delete S04T_PhieuTraHangKH_INFO_tmp where ID1 = @ID1", sys_ConData.sys_ConData.cmdType.text)
                obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
                obj.ExecCommand_NoReturn(obj.Get_NewCommand)


                obj.Add_NewCommand("Delete S04T_HOADONBAN_ITEM_tmp where ID1 = @ID1", sys_ConData.sys_ConData.cmdType.text)
                obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
                obj.ExecCommand_NoReturn(obj.Get_NewCommand)

                obj.Add_NewCommand("Delete S04T_HOADONBAN_INFO_tmp where ID1 = @ID1", sys_ConData.sys_ConData.cmdType.text)
                obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
                obj.ExecCommand_NoReturn(obj.Get_NewCommand)

                obj.CommitTransaction()

                ' The target slip is the one that remains, so its codes are reported.
                aaMaPhieu = dtInfo2.Rows(0)("ID1")
                aaMaPhieu2 = ""
                aaMaKV = dtInfo2.Rows(0)("MaKV")
                aaTenKV = cboMaKV02.aaValueName
                aaMaBan = dtInfo2.Rows(0)("MaBan")
                MdBanHang.GhiLogChuyenGopBan(dtInfo1.Rows(0)("ID1"), dtInfo1.Rows(0)("ID2"), txtMaBan.aaText, cboMaKV01.aaValueCode, cboMaBan02.aaValueCode, cboMaKV02.aaValueCode, "GopBan")

            ElseIf dtItem1.Rows.Count > 0 And dtItem2.Rows.Count > 0 Then
                ' Split branch. When the target has no slip, one is cloned from the source header
                ' as a new row with a fresh ID1 from the counter, MaKH KhachLe, the target codes,
                ' Field3 set to now and Field5 set to the time as text.
                Dim bAdd As Boolean = False
                Dim intIDTuTang As Long = 0
                If dtInfo2.Rows.Count = 0 Then
                    dtInfo2 = dtInfo1.Copy
                    dtInfo2.Rows(0).SetAdded()
                    dtInfo2.Rows(0)("ID1") = aaGetMaDVCS()
                    dtInfo2.Rows(0)("MaKH") = "KhachLe"
                    dtInfo2.Rows(0)("MaKV") = cboMaKV02.aaValueCode
                    dtInfo2.Rows(0)("MaBan") = cboMaBan02.aaValueCode
                    dtInfo2.Rows(0)("Field3") = Date.Now
                    dtInfo2.Rows(0)("Field5") = Format(Date.Now, "HH:mm:ss")
                    bAdd = True
                    For Each dr In dtItem2.Rows
                        dr("ID1") = dtInfo2.Rows(0)("ID1")
                    Next
                Else
                    If dtInfo2.Rows.Count > 0 Then
                        For Each dr1 In dtItem2.Rows
                            dr1("ID1") = dtInfo2.Rows(0)("ID1")
                        Next
                    End If
                End If

                ' The remaining source rows are re-marked as new, so they are reinserted after the
                ' delete by strMaPhieu below.
                dtItem1.AcceptChanges()
                For Each dr In dtItem1.Rows
                    dr.SetAdded()
                Next

                ' Both headers are recomputed from their own item rows before anything is written.
                TinhTongTien(dtInfo1, dtItem1, dtReturnInfo1, dtReturnItem1)
                TinhTongTien(dtInfo2, dtItem2, dtReturnInfo2, dtReturnItem2)

                obj.BeginTransaction()

                obj.Add_NewCommand("Select * from S04T_HOADONBAN_INFO_tmp", sys_ConData.sys_ConData.cmdType.text)
                obj.UpdateTable(obj.Get_NewCommand, dtInfo1)

                obj.Add_NewCommand("Delete S04T_HOADONBAN_ITEM_tmp where ID1 = @ID1", sys_ConData.sys_ConData.cmdType.text)
                obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, strMaPhieu)
                obj.ExecCommand_NoReturn(obj.Get_NewCommand)

                obj.Add_NewCommand("Select * from S04T_HOADONBAN_ITEM_tmp", sys_ConData.sys_ConData.cmdType.text)
                obj.UpdateTable(obj.Get_NewCommand, dtItem1)

                If bAdd = True Then
                    obj.Add_NewCommand("Select * from S04T_HOADONBAN_INFO_tmp", sys_ConData.sys_ConData.cmdType.text)
                    obj.UpdateTable(obj.Get_NewCommand, dtInfo2)

                    ' The identity value of the header just inserted is read, and that row is
                    ' reloaded by IDTuTang.
                    obj.Add_NewCommand("select @@IDENTITY", sys_ConData.sys_ConData.cmdType.text)
                    intIDTuTang = obj.ExecCommand_Scalar(obj.Get_NewCommand)

                    obj.Add_NewCommand("Select top 1 * from S04T_HOADONBAN_INFO_tmp where IDTuTang = @IDTuTang", sys_ConData.sys_ConData.cmdType.text)
                    obj.Add_MyParametersCommand("@IDTuTang", SqlDbType.BigInt, intIDTuTang)
                    dtInfo2 = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
                    aaGetMaDVCS()
                    ' The ID1 gets "_" and the identity appended, so an ID1 of X with IDTuTang 57
                    ' becomes X_57. The target item rows are then re-keyed to it, and Huy is set
                    ' to 0.
                    dtInfo2.Rows(0)("ID1") = dtInfo2.Rows(0)("ID1") + "_" + dtInfo2.Rows(0)("IDTuTang").ToString
                    For Each dr2 As DataRow In dtItem2.Rows
                        If dr2.RowState <> DataRowState.Deleted And dr2.RowState <> DataRowState.Detached Then
                            dr2("ID1") = dtInfo2.Rows(0)("ID1")
                            dr2("Huy") = 0
                        End If
                    Next
                    ' The counter is advanced only after a new header has actually been inserted.
                    aaTangMaDVCS()
                End If

                ' For a new slip this writes the changed ID1 of the reloaded row; for an existing
                ' slip it writes the recomputed totals.
                obj.Add_NewCommand("Select * from S04T_HOADONBAN_INFO_tmp", sys_ConData.sys_ConData.cmdType.text)
                obj.UpdateTable(obj.Get_NewCommand, dtInfo2)

                obj.Add_NewCommand("Select * from S04T_HOADONBAN_ITEM_tmp", sys_ConData.sys_ConData.cmdType.text)
                obj.UpdateTable(obj.Get_NewCommand, dtItem2)

                obj.CommitTransaction()

                ' Both slips remain. The first ID1, area, area name and code describe the source,
                ' and the second ID1 is the target's.
                aaMaPhieu = dtInfo1.Rows(0)("ID1")
                aaMaPhieu2 = dtInfo2.Rows(0)("ID1")
                aaMaKV = dtInfo1.Rows(0)("MaKV")
                aaTenKV = cboMaKV01.aaValueName
                aaMaBan = dtInfo1.Rows(0)("MaBan")
                ' Logged with the action code TachBan, using the same values as the other
                ' branches' logs.
                MdBanHang.GhiLogChuyenGopBan(dtInfo1.Rows(0)("ID1"), dtInfo1.Rows(0)("ID2"), txtMaBan.aaText, cboMaKV01.aaValueCode, cboMaBan02.aaValueCode, cboMaKV02.aaValueCode, "TachBan")

            End If
            ' Reached only when no exception was thrown, including when no branch matched.
            isTachBan = True
            Me.Close()

        Catch ex As Exception
            ' Undoes whatever the transaction had written before the error.
            obj.RollBackTransaction()
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

    End Sub

    ''' <summary>
    ''' Reads the next code from the counter series "HDBanLe" without advancing it; aaTangMaDVCS
    ''' advances that same series.
    ''' </summary>
    Private Function aaGetMaDVCS() As String
        Return Me.counter.aaGetMaDVCS("HDBanLe")
    End Function
    Private Sub aaTangMaDVCS()
        Try
            Me.counter.aaGhiTangMaDVCS("HDBanLe")
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
