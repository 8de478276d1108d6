' Splits the open lines of one table's sale into a second bill. LoadData reads the temporary
' header, item lines and return data for the table and area, puts every item line in the left grid
' and an empty table with the same columns in the right grid. The move buttons and double-clicks
' shift one unit at a time between the two tables, matching lines on MaHang, GiaBan and TrangThai
' and recomputing TienHang, TienCK and ThanhTien, while txtTongTien follows the right side. F9
' prints the right-hand lines, then in one transaction advances the counter when a new ID2 was
' drawn, sets TrangThai 2 on the header and right lines, rebuilds dtItem from both sides, saves
' the temporary tables and reloads. Closing the form raises aaReloadChungTu with isTachBill, which
' becomes True only after such a save.
Imports S00_DanhMuc
Imports sys_Utility
Imports sys_COUNTER
Imports S04_BanHang.MdBanHang
Imports sg_Sercurity
Imports sys_ConData
Public Class S04F_TachBill02
    Private strMaPhieu As String ''Chung tu qui trinh
    Private strMaPhieu2 As String ''Hoa don
    Private strKhuVuc As String
    Private strBan As String
    Private o As sys_ConData.sys_ConData
    ''' <summary>
    ''' dtInfo is read and written through Rows(0), so LoadData must return at least one header row
    ''' for the table and area before F9, F2 or PrintBC run; dtReturn_Info may be empty and is
    ''' checked before use.
    ''' </summary>
    Private dtInfo, dtItem, dtReturn_Info, dtReturn_Item As DataTable
    Private lg As String 'NgonNgu
    ''' <summary>
    ''' Working tables behind the two grids: dtItemLeft starts as a full copy of dtItem and
    ''' dtItemRight as an empty clone of its columns. The moves change only these two, and dtItem
    ''' stays as loaded until F9 rebuilds it from them.
    ''' </summary>
    Dim dtItemLeft, dtItemRight As DataTable
    Dim counter As sys_cCounter
    ''' <summary>
    ''' Set by F9 when it drew a new number with aaGetCounter, so the matching aaTangCounter call
    ''' happens inside the save transaction; it stays False when the header already has TrangThai 2.
    ''' </summary>
    Dim sdCT As Boolean = False
    ''' <summary>
    ''' Header copy with its amount columns zeroed, rebuilt by each PrintBC or F2 run and used only
    ''' as the source of the printed Info table.
    ''' </summary>
    Dim dtInfoTmp As DataTable
    ''' <summary>
    ''' Raised from FormClosing with txtID1's text, the area, the table and isTachBill, so the
    ''' listener can reload the voucher for the same table.
    ''' </summary>
    Public Event aaReloadChungTu(ByVal MaPhieu As String, ByVal MaKV As String, ByVal MaBan As String, ByVal isTachBill As Boolean)
    ''' <summary>
    ''' Report file name, looked up in the BaoCao\Reports folder under the application's startup
    ''' path by both PrintBC and F2.
    ''' </summary>
    Dim PhieuTachBillMacDinh As String = "rptPhieuTachBill02.frx"
    ''' <summary>
    ''' Becomes True only after F9 commits; nothing in this form sets it back to False afterwards.
    ''' </summary>
    Dim isTachBill As Boolean = False
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        strMaPhieu = ""
        ' The parameterless form starts with no voucher, table or area and creates its own
        ' sys_ConData. It sets MdBanHang.strUser to "", so the Load handler builds MdBanHang.sec
        ' for that user value.
        strKhuVuc = ""
        strBan = ""
        lg = "v"
        o = New sys_ConData.sys_ConData
        counter = New sys_cCounter(o)
        dtInfoTmp = New DataTable
        MdBanHang.strUser = ""
        isTachBill = False
    End Sub


    Public Sub New(ByVal MaPhieu As String, ByVal MaPhieu2 As String, ByVal KhuVuc As String, ByVal Ban As String, ByVal obj_ As sys_ConData.sys_ConData, ByVal UserID As String, ByVal lang As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        strMaPhieu = MaPhieu
        ' LoadData shows both IDs in txtID1 and txtID2. F9 replaces strMaPhieu2 when it draws a
        ' new counter number, so later reloads show the new ID2.
        strMaPhieu2 = MaPhieu2
        strKhuVuc = KhuVuc
        strBan = Ban
        ' The caller's object is kept, and the counter is built with the same instance, so the
        ' counter calls and F9's saves all go through it.
        o = obj_
        lg = lang
        counter = New sys_cCounter(o)
        dtInfoTmp = New DataTable
        ' This is a shared module field read by the Load handler when it creates MdBanHang.sec, so
        ' any other code that reads MdBanHang.strUser sees this value too.
        MdBanHang.strUser = UserID
        isTachBill = False
    End Sub
    ''' <summary>
    ''' Queries the four temporary tables for strBan and strKhuVuc, then resets both grids. Each
    ''' call replaces dtItemLeft and dtItemRight, so any unsaved moves are dropped; F9 calls it
    ''' after saving to start again from the stored state.
    ''' </summary>
    Private Sub LoadData()
        txtID2.aaText = strMaPhieu2
        txtID1.aaText = strMaPhieu
        With o
            .Add_NewCommand("S00S_GetData_HoaDonBan_Info_Temp", sys_ConData.sys_ConData.cmdType.proc)
            .Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, strBan)
            .Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, strKhuVuc)
            dtInfo = .ExecCommand_ReturnTable(.Get_NewCommand)

            .Add_NewCommand("CF01S_GetData_HoaDonBan_Item_Temp", sys_ConData.sys_ConData.cmdType.proc)
            .Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, strBan)
            .Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, strKhuVuc)
            .Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            dtItem = .ExecCommand_ReturnTable(.Get_NewCommand)

            .Add_NewCommand("CF01S_GetData_KHTraHang_Item_Temp", sys_ConData.sys_ConData.cmdType.proc)
            .Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, strBan)
            .Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, strKhuVuc)
            .Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            dtReturn_Item = .ExecCommand_ReturnTable(.Get_NewCommand)

            .Add_NewCommand("S00S_GetData_KHTraHang_Info_Temp", sys_ConData.sys_ConData.cmdType.proc)
            .Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, strBan)
            .Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, strKhuVuc)
            dtReturn_Info = .ExecCommand_ReturnTable(.Get_NewCommand)

        End With
        ' Copy brings rows and schema, while Clone brings only the schema. Every loaded line
        ' therefore starts on the left, and the right side starts empty with identical columns,
        ' which lets ItemArray be copied between them.
        dtItemLeft = dtItem.Copy
        dtItemRight = dtItem.Clone
        ' Redraw is off while both data sources are swapped and the layout and colours are
        ' applied, and it is turned back on only at the end.
        gLeft.Redraw = False
        gRight.Redraw = False
        gLeft.DataSource = dtItemLeft
        gRight.DataSource = dtItemRight
        formatgrid()
        ToMauLuoiLeft()
        gLeft.Redraw = True
        gRight.Redraw = True
    End Sub

    ''' <summary>
    ''' Colours each data row of the left grid by TrangThai: 2 in blue, 1 in red, and any other
    ''' value keeps the default colour. The loop starts at Rows.Fixed so the header rows are
    ''' skipped.
    ''' </summary>
    Private Sub ToMauLuoiLeft()
        With gLeft
            For i As Integer = .Rows.Fixed To .Rows.Count - 1
                If .Item(i, "TrangThai") = 2 Then
                    .Rows(i).StyleNew.ForeColor = Color.Blue
                ElseIf .Item(i, "TrangThai") = 1 Then
                    .Rows(i).StyleNew.ForeColor = Color.Red
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Gives the right grid the same colouring. It is called after every move into the right grid
    ''' and after F9 sets the right lines to TrangThai 2.
    ''' </summary>
    Private Sub ToMauLuoiRight()
        With gRight
            For i As Integer = .Rows.Fixed To .Rows.Count - 1
                If .Item(i, "TrangThai") = 2 Then
                    .Rows(i).StyleNew.ForeColor = Color.Blue
                ElseIf .Item(i, "TrangThai") = 1 Then
                    .Rows(i).StyleNew.ForeColor = Color.Red
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Applies the saved layouts named S04F_TachBill02.gLeft and S04F_TachBill02.gRight, then hides
    ''' any column whose width is from 1 to 5; a width of 0 is left as it is. Any exception is
    ''' caught and ignored, so LoadData goes on with whatever layout was already applied.
    ''' </summary>
    Private Sub formatgrid()
        Try
            sys_Utility.sys_Utility.SetFormatGrid(gLeft, "S04F_TachBill02.gLeft", o, lg)
            For i As Integer = gLeft.Cols.Fixed To gLeft.Cols.Count - 1
                If gLeft.Cols(i).Width <= 5 And gLeft.Cols(i).Width > 0 Then
                    gLeft.Cols(i).Visible = False
                End If
            Next

            sys_Utility.sys_Utility.SetFormatGrid(gRight, "S04F_TachBill02.gRight", o, lg)
            For j As Integer = gRight.Cols.Fixed To gRight.Cols.Count - 1
                If gRight.Cols(j).Width <= 5 And gRight.Cols(j).Width > 0 Then
                    gRight.Cols(j).Visible = False
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The total shown for the new bill is the sum of ThanhTien over the right-hand lines only; the
    ''' left side is not counted.
    ''' </summary>
    Private Sub TongTien()
        txtTongTien.aaText = sys_Utility.sys_Utility.Sum_Col(dtItemRight, "ThanhTien")
    End Sub

    ''' <summary>
    ''' Puts the number returned for the HDBanLe key into txtID2, and F9 copies it from there into
    ''' ID2. The aaGhiTangCounter call on the same key comes later, inside the transaction.
    ''' </summary>
    Private Sub aaGetCounter()
        txtID2.aaText = counter.aaGetCounter("HDBanLe")
    End Sub

    Private Sub aaTangCounter()
        Try
            counter.aaGhiTangCounter("HDBanLe")
        Catch ex As Exception
            ' Rethrown so that F9's Catch rolls the transaction back when the counter write fails.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Saves both grid layouts under the same names that formatgrid reads, so a layout saved here
    ''' is applied on the next load.
    ''' </summary>
    Private Sub S04F_TachBill02_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.aaSaveFormatGrids
        sys_Utility.sys_Utility.SaveFormatGrid(CType(gLeft, C1.Win.C1FlexGrid.C1FlexGrid), "S04F_TachBill02.gLeft", o)
        sys_Utility.sys_Utility.SaveFormatGrid(CType(gRight, C1.Win.C1FlexGrid.C1FlexGrid), "S04F_TachBill02.gRight", o)
    End Sub

    Private Sub S04F_TachBill02_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Cursor = Cursors.WaitCursor
        ' txtID1 holds strMaPhieu from LoadData, and isTachBill tells the listener whether a split
        ' was saved before closing.
        RaiseEvent aaReloadChungTu(Me.txtID1.aaText, strKhuVuc, strBan, isTachBill)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' LoadData fills the grids and ID boxes before aaSet_Control and aaSetPermission are applied
    ''' to the form.
    ''' </summary>
    Private Sub S04F_TachBill02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadData()
        MdBanHang.sec = New sg_Sercurity.sg_Sercurity(o, MdBanHang.strUser, lg)
        MdBanHang.sec.aaSet_Control(Me, lg)
        MdBanHang.sec.aaSetPermission(Me)
    End Sub

    ''' <summary>
    ''' Moves one unit of the selected left line to the right. Lines match when MaHang, GiaBan and
    ''' TrangThai are equal: with no match a new right row is copied from the left row, otherwise
    ''' the existing right row is increased. Example: left SoLuong 3, GiaBan 50000, CK 10 gives a
    ''' right row with SoLuong 1, TienHang 50000, TienCK 5000, ThanhTien 45000, and leaves the left
    ''' row at SoLuong 2 with 100000, 10000, 90000.
    ''' </summary>
    Private Sub btlLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btlLeft.Click
        Dim drl1() As DataRow
        Dim drr1() As DataRow
        Try
            ' Row 0 is the grid's header row, so a value of 0 or below means no data line is
            ' selected.
            If gLeft.Row <= 0 Then Exit Sub

            'Neu da in hoa don hoac da in che bien thi khong dung duoc nut nay, phai dung nut goi lai
            If gLeft.Item(gLeft.Row, "TrangThai") = 2 Then
                If LnkChoPhepIn.Enabled = False Then
                    Exit Sub
                End If
            End If


            Dim RowRight As Integer = -1
            Dim RowLeft As Integer = -1
            ''Neu mat hang duoc chon o duoi co lon hon 1 va dong mat hang duoc chon o ben tren != y dong mat hang duoc chon o duoi
            drr1 = dtItemRight.Select("MaHang = '" & gLeft.Item(gLeft.Row, "MaHang") & "' and GiaBan = " & gLeft.Item(gLeft.Row, "GiaBan") & " and TrangThai = " & gLeft.Item(gLeft.Row, "TrangThai") & "")
            If drr1.Length = 0 Then
                Dim newRow As DataRow = dtItemRight.NewRow()
                ' The grid row minus one is taken as the table row, which holds only while the
                ' grid has one fixed row and shows the dtItemLeft rows in order.
                Dim oldRow As DataRow = dtItemLeft.Rows(gLeft.Row - 1)
                newRow.ItemArray = oldRow.ItemArray
                ' Quantities above 1 move one at a time; a quantity of 1 or less, fractions
                ' included, moves whole and empties the source row.
                If oldRow("SoLuong") > 1 Then
                    newRow("SoLuong") = 1
                    oldRow("SoLuong") = oldRow("SoLuong") - 1
                Else
                    newRow("SoLuong") = oldRow("SoLuong")
                    oldRow("SoLuong") = 0
                End If
                ' Amounts are recomputed from SoLuong before any removal: TienHang = SoLuong ×
                ' GiaBan, TienCK = TienHang × CK / 100, ThanhTien = TienHang − TienCK.
                oldRow("TienHang") = oldRow("SoLuong") * oldRow("GiaBan")
                oldRow("TienCK") = (oldRow("SoLuong") * oldRow("GiaBan") * oldRow("CK")) / 100
                oldRow("ThanhTien") = oldRow("TienHang") - oldRow("TienCK")
                If oldRow("SoLuong") = 0 Then
                    dtItemLeft.Rows.Remove(oldRow)
                End If
                ' The new row inherits the left row's CK, so the same discount percentage applies
                ' on both sides.
                Dim tienHang As Double = newRow("SoLuong") * newRow("GiaBan")
                newRow("TienHang") = tienHang
                Dim tienCK As Double = (tienHang * newRow("CK")) / 100
                newRow("TienCK") = tienCK
                newRow("ThanhTien") = tienHang - tienCK
                dtItemRight.Rows.Add(newRow)
            Else
                ' The left line is found again with the same filter, and both rows are addressed
                ' by their index, so the first match on each side is the one that changes.
                drl1 = dtItemLeft.Select("MaHang = '" & gLeft.Item(gLeft.Row, "MaHang") & "' and GiaBan = " & gLeft.Item(gLeft.Row, "GiaBan") & " and TrangThai = " & gLeft.Item(gLeft.Row, "TrangThai") & "")
                RowLeft = dtItemLeft.Rows.IndexOf(drl1(0))
                RowRight = dtItemRight.Rows.IndexOf(drr1(0))
                If dtItemLeft.Rows(RowLeft)("SoLuong") > 1 Then
                    dtItemRight.Rows(RowRight)("SoLuong") += 1
                    dtItemLeft.Rows(RowLeft)("SoLuong") -= 1
                Else
                    dtItemRight.Rows(RowRight)("SoLuong") += dtItemLeft.Rows(RowLeft)("SoLuong")
                    dtItemLeft.Rows(RowLeft)("SoLuong") = 0
                End If
                dtItemLeft.Rows(RowLeft)("TienHang") = dtItemLeft.Rows(RowLeft)("SoLuong") * dtItemLeft.Rows(RowLeft)("GiaBan")
                dtItemLeft.Rows(RowLeft)("TienCK") = (dtItemLeft.Rows(RowLeft)("SoLuong") * dtItemLeft.Rows(RowLeft)("GiaBan") * dtItemLeft.Rows(RowLeft)("CK")) / 100
                dtItemLeft.Rows(RowLeft)("ThanhTien") = dtItemLeft.Rows(RowLeft)("TienHang") - dtItemLeft.Rows(RowLeft)("TienCK")

                ' A line whose quantity reached 0 is removed so it disappears from the left grid;
                ' the right row's amounts are then recomputed with the same formulas.
                If dtItemLeft.Rows(RowLeft)("SoLuong") = 0 Then
                    dtItemLeft.Rows.Remove(dtItemLeft.Rows(RowLeft))
                End If
                Dim tienHang As Double = dtItemRight.Rows(RowRight)("SoLuong") * dtItemRight.Rows(RowRight)("GiaBan")
                dtItemRight.Rows(RowRight)("TienHang") = tienHang
                Dim tienCK As Double = (tienHang * dtItemRight.Rows(RowRight)("CK")) / 100
                dtItemRight.Rows(RowRight)("TienCK") = tienCK
                dtItemRight.Rows(RowRight)("ThanhTien") = tienHang - tienCK
            End If
            ' Only the right grid is recoloured; the left grid keeps the colours from the last
            ' ToMauLuoiLeft.
            TongTien()
            ToMauLuoiRight()

        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the left-to-right move: one unit of the selected right line goes back to the left.
    ''' It merges with a left line of the same MaHang, GiaBan and TrangThai or creates one, and the
    ''' right row is removed when its quantity reaches 0. No TrangThai check is made in this
    ''' direction.
    ''' </summary>
    Private Sub btnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.Click
        Dim drl1() As DataRow
        Dim drr1() As DataRow
        Try
            If gRight.Row <= 0 Then Exit Sub

            Dim RowRight As Integer = -1
            Dim RowLeft As Integer = -1
            drl1 = dtItemLeft.Select("MaHang = '" & gRight.Item(gRight.Row, "MaHang") & "' and GiaBan = " & gRight.Item(gRight.Row, "GiaBan") & " and TrangThai = " & gRight.Item(gRight.Row, "TrangThai") & "")
            If drl1.Length = 0 Then
                Dim newRow As DataRow = dtItemLeft.NewRow()
                Dim oldRow As DataRow = dtItemRight.Rows(gRight.Row - 1)
                newRow.ItemArray = oldRow.ItemArray
                If oldRow("SoLuong") > 1 Then
                    newRow("SoLuong") = 1
                    oldRow("SoLuong") = oldRow("SoLuong") - 1
                Else
                    newRow("SoLuong") = oldRow("SoLuong")
                    oldRow("SoLuong") = 0
                End If

                oldRow("TienHang") = oldRow("SoLuong") * oldRow("GiaBan")
                oldRow("TienCK") = (oldRow("SoLuong") * oldRow("GiaBan") * oldRow("CK")) / 100
                oldRow("ThanhTien") = oldRow("TienHang") - oldRow("TienCK")
                If oldRow("SoLuong") = 0 Then
                    dtItemRight.Rows.Remove(oldRow)
                End If

                Dim tienHang As Double = newRow("SoLuong") * newRow("GiaBan")
                newRow("TienHang") = tienHang
                Dim tienCK As Double = (tienHang * newRow("CK")) / 100
                newRow("TienCK") = tienCK
                newRow("ThanhTien") = tienHang - tienCK

                dtItemLeft.Rows.Add(newRow)
            Else
                drr1 = dtItemRight.Select("MaHang = '" & gRight.Item(gRight.Row, "MaHang") & "' and GiaBan = " & gRight.Item(gRight.Row, "GiaBan") & " and TrangThai = " & gRight.Item(gRight.Row, "TrangThai") & "")
                RowRight = dtItemRight.Rows.IndexOf(drr1(0))
                RowLeft = dtItemLeft.Rows.IndexOf(drl1(0))
                If dtItemRight.Rows(RowRight)("SoLuong") > 1 Then
                    dtItemLeft.Rows(RowLeft)("SoLuong") += 1
                    dtItemRight.Rows(RowRight)("SoLuong") -= 1
                Else
                    dtItemLeft.Rows(RowLeft)("SoLuong") += dtItemRight.Rows(RowRight)("SoLuong")
                    dtItemRight.Rows(RowRight)("SoLuong") = 0
                End If
                dtItemRight.Rows(RowRight)("TienHang") = dtItemRight.Rows(RowRight)("SoLuong") * dtItemRight.Rows(RowRight)("GiaBan")
                dtItemRight.Rows(RowRight)("TienCK") = (dtItemRight.Rows(RowRight)("SoLuong") * dtItemRight.Rows(RowRight)("GiaBan") * dtItemRight.Rows(RowRight)("CK")) / 100
                dtItemRight.Rows(RowRight)("ThanhTien") = dtItemRight.Rows(RowRight)("TienHang") - dtItemRight.Rows(RowRight)("TienCK")

                If dtItemRight.Rows(RowRight)("SoLuong") = 0 Then
                    dtItemRight.Rows.Remove(dtItemRight.Rows(RowRight))
                End If
                Dim tienHang As Double = dtItemLeft.Rows(RowLeft)("SoLuong") * dtItemLeft.Rows(RowLeft)("GiaBan")
                dtItemLeft.Rows(RowLeft)("TienHang") = tienHang
                Dim tienCK As Double = (tienHang * dtItemLeft.Rows(RowLeft)("CK")) / 100
                dtItemLeft.Rows(RowLeft)("TienCK") = tienCK
                dtItemLeft.Rows(RowLeft)("ThanhTien") = tienHang - tienCK
            End If
            TongTien()
            ToMauLuoiLeft()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the split. A header not yet at TrangThai 2 gets a new number as ID2, which is also set
    ''' on the return header when there is one; otherwise the existing ID2 is reused. Printing runs
    ''' before the transaction starts, and data is written only after PrintBC returns.
    ''' </summary>
    Private Sub btnF9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF9.Click
        Dim oldTrangThai As Object = Nothing
        Try
            ' With no lines on the right there is nothing to print or save.
            If dtItemRight.Rows.Count = 0 Then Exit Sub
            If dtInfo.Rows(0)("TrangThai") <> 2 Then
                aaGetCounter()
                sdCT = True
                ' Set before PrintBC copies dtInfo, so the printed header carries the new ID2.
                dtInfo.Rows(0)("ID2") = txtID2.aaText
                strMaPhieu2 = txtID2.aaText
                If dtReturn_Info.Rows.Count > 0 Then
                    dtReturn_Info.Rows(0)("ID2") = txtID2.aaText
                End If
            Else
                sdCT = False
            End If
            ' PrintBC either returns True or throws, so the save runs whenever printing finishes
            ' without an exception.
            If PrintBC() Then
                o.BeginTransaction()
                If sdCT = True Then
                    aaTangCounter()
                End If
                ' The old status is kept so the Catch can put it back on dtInfo if a later step
                ' throws.
                oldTrangThai = dtInfo.Rows(0)("TrangThai")
                dtInfo.Rows(0)("TrangThai") = 2
                For Each dr As DataRow In dtItemRight.Rows
                    dr("TrangThai") = 2
                Next
                ToMauLuoiRight()
                ' Marks every remaining row of dtItem as deleted. After each Delete the index
                ' steps back and then moves to the last row already in Deleted or Detached state,
                ' so the loop keeps its place whether Delete removed the row from the collection
                ' or only marked it. It stops when the table is empty or that index is the last
                ' row.
                For irow As Integer = 0 To dtItem.Rows.Count - 1
                    If dtItem.Rows(irow).RowState <> DataRowState.Deleted And dtItem.Rows(irow).RowState <> DataRowState.Detached Then
                        dtItem.Rows(irow).Delete()
                        irow -= 1
                        If dtItem.Rows.Count = 0 Then Exit For
                        For j As Integer = irow + 1 To dtItem.Rows.Count - 1
                            If dtItem.Rows(j).RowState = DataRowState.Deleted Or dtItem.Rows(j).RowState = DataRowState.Detached Then
                                irow = j
                            End If
                        Next
                        If irow = dtItem.Rows.Count - 1 Then Exit For
                    End If
                Next

                Dim drItemNew As DataRow
                ' dtItem is rebuilt from the working tables, left lines first and then right
                ' lines, which now carry TrangThai 2. The copies are added as new rows after the
                ' deleted ones.
                For Each dr As DataRow In dtItemLeft.Rows
                    drItemNew = dtItem.NewRow
                    drItemNew.ItemArray = dr.ItemArray
                    dtItem.Rows.Add(drItemNew)
                Next
                For Each dr As DataRow In dtItemRight.Rows
                    drItemNew = dtItem.NewRow
                    drItemNew.ItemArray = dr.ItemArray
                    dtItem.Rows.Add(drItemNew)
                Next

                With o
                    ' The header, the item lines and the return header are written through
                    ' UpdateTable in that order, all before CommitTransaction.
                    .Add_NewCommand("Select * from S04T_HOADONBAN_INFO_tmp", sys_ConData.sys_ConData.cmdType.text)
                    .UpdateTable(.Get_NewCommand, dtInfo)

                    .Add_NewCommand("Select * from S04T_HOADONBAN_ITEM_tmp", sys_ConData.sys_ConData.cmdType.text)
                    .UpdateTable(.Get_NewCommand, dtItem)

                    .Add_NewCommand("Select * from S04T_PhieuTraHangKH_INFO_tmp", sys_ConData.sys_ConData.cmdType.text)
                    .UpdateTable(.Get_NewCommand, dtReturn_Info)

                    .CommitTransaction()
                End With
                ' Cleared once the commit is done, so after this point the Catch no longer
                ' restores the old status.
                oldTrangThai = Nothing
                ' Reloads from the saved temporary tables, which leaves the right grid empty;
                ' txtID2 now shows the updated strMaPhieu2.
                LoadData()
                TongTien()
                isTachBill = True
            End If
        Catch ex As Exception
            o.RollBackTransaction()
            If oldTrangThai IsNot Nothing Then dtInfo.Rows(0)("TrangThai") = oldTrangThai
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Prints the right-hand lines on the area's printer with no dialog. The header goes out as a
    ''' copy of dtInfo with TienThue, TienCK, TienHang, TienPhiPhucVu, TamUng, ChiPhi and TongTien
    ''' set to 0, and the item table is a copy of dtItemRight. When the right side is empty nothing
    ''' is printed, but True is still returned. On an error the cursor is reset and the exception is
    ''' rethrown to F9.
    ''' </summary>
    Private Function PrintBC() As Boolean
        Try
            Dim dtInfoPrint As New DataTable
            Dim dtItemPrint As New DataTable
            Me.Cursor = Cursors.WaitCursor
            Dim PrinterName As String = GetPrinter_Area(strKhuVuc)

            dtInfoTmp = dtInfo.Copy
            dtInfoTmp.Rows(0)("TienThue") = 0
            dtInfoTmp.Rows(0)("TienCK") = 0
            dtInfoTmp.Rows(0)("TienHang") = 0
            dtInfoTmp.Rows(0)("TienPhiPhucVu") = 0
            dtInfoTmp.Rows(0)("TamUng") = 0
            dtInfoTmp.Rows(0)("ChiPhi") = 0
            dtInfoTmp.Rows(0)("TongTien") = 0

            dtInfoPrint = dtInfoTmp.Copy
            dtInfoPrint.TableName = "Info"

            Dim dtDC As New DataTable
            GetCompany_Info(dtDC)
            ' The table names dtDC, Info and Item are the data source names looked up in the
            ' report, and each registered source is enabled before output.
            dtDC.TableName = "dtDC"

            Dim ds As New DataSet

            ds.Tables.Add(dtDC)
            ds.Tables.Add(dtInfoPrint)

            If dtItemRight.Rows.Count > 0 Then
                dtItemPrint.Clear()
                dtItemPrint = dtItemRight.Copy()
                dtItemPrint.TableName = "Item"
                ds.Tables.Add(dtItemPrint)

                Using rpt As New FastReport.Report
                Dim rptFile As String = Application.StartupPath + "\BaoCao\Reports\" + PhieuTachBillMacDinh
                rpt.Load(rptFile)
                rpt.RegisterData(ds)
                For i As Integer = 0 To ds.Tables.Count - 1
                    rpt.GetDataSource(ds.Tables(i).TableName).Enabled = True
                Next

                ' A non-empty name from GetPrinter_Area selects that printer; otherwise the
                ' printer setting is left unchanged.
                If PrinterName <> "" Then
                    rpt.PrintSettings.Printer = PrinterName
                End If

                rpt.PrintSettings.ShowDialog = False

                rpt.Print()
                End Using

            End If
            Me.Cursor = Cursors.Default
            Return True

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Builds the same dataset as PrintBC but opens the report in the FastReport designer instead
    ''' of printing, so the split-bill layout can be edited against the current lines. Errors are
    ''' shown in a message box rather than rethrown.
    ''' </summary>
    Private Sub btnF2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF2.Click
        Try
            Dim ds As DataSet
            Dim dtInfoPrint As New DataTable
            Dim dtItemPrint As New DataTable
            Me.Cursor = Cursors.WaitCursor
            Dim PrinterName As String = GetPrinter_Area(strKhuVuc)

            dtInfoTmp = dtInfo.Copy
            dtInfoTmp.Rows(0)("TienThue") = 0
            dtInfoTmp.Rows(0)("TienCK") = 0
            dtInfoTmp.Rows(0)("TienHang") = 0
            dtInfoTmp.Rows(0)("TienPhiPhucVu") = 0
            dtInfoTmp.Rows(0)("TamUng") = 0
            dtInfoTmp.Rows(0)("ChiPhi") = 0
            dtInfoTmp.Rows(0)("TongTien") = 0

            dtInfoPrint = dtInfoTmp.Copy
            dtInfoPrint.TableName = "Info"

            Dim dtDC As New DataTable
            GetCompany_Info(dtDC)
            dtDC.TableName = "dtDC"

            ds = New DataSet
            ds.Tables.Add(dtDC)
            ds.Tables.Add(dtInfoPrint)

            If dtItemRight.Rows.Count > 0 Then
                dtItemPrint.Clear()
                dtItemPrint = dtItemRight.Copy()
                dtItemPrint.TableName = "Item"
                ds.Tables.Add(dtItemPrint)

                Using rpt As New FastReport.Report
                Dim rptFile As String = Application.StartupPath + "\BaoCao\Reports\" + PhieuTachBillMacDinh
                rpt.Load(rptFile)
                rpt.RegisterData(ds)
                For i As Integer = 0 To ds.Tables.Count - 1
                    rpt.GetDataSource(ds.Tables(i).TableName).Enabled = True
                Next
                rpt.Design()
                End Using
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' A double-click moves one unit just like the buttons do. The button handlers do not use
    ''' sender or e, so Nothing is passed.
    ''' </summary>
    Private Sub gLeft_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gLeft.DoubleClick
        btlLeft_Click(Nothing, Nothing)
    End Sub
    Private Sub gRight_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gRight.DoubleClick
        btnRight_Click(Nothing, Nothing)
    End Sub
End Class
