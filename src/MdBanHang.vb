' Sales-side data access and shared session state for a desktop app that works per table and area.
' Almost every method goes through the module-wide obj object in the same three steps.
' Add_NewCommand starts a command, Add_MyParametersCommand adds its parameters, and Get_NewCommand
' hands it to an Exec or Fill call, so two such sequences must never interleave on obj. The
' temporary invoice routines form a cycle: GetData_SaleInvoice_Temp loads four tables for a table
' and area, callers edit them, SaleInvoiceTemp writes them back, and DeleteSaleInvoice or
' Delete_SaleInvoiceTemp removes the drafts. Write operations wrap their statements in obj's
' BeginTransaction, CommitTransaction and RollBackTransaction and rethrow any error, while
' CheckFormIsLoad keeps a separate record of shown forms.
Imports sys_ConData.sys_ConData
Imports S00_DanhMuc.S00C_DanhMuc
Imports sg_Sercurity.sg_Sercurity
Imports sys_ExportExcel.sys_ExportExcel
Imports Excel = Microsoft.Office.Interop.Excel
Imports sys_Utility.sys_Utility
Imports sg_Controls
Module MdBanHang
    ''' <summary>
    ''' Shared command builder and connection for the whole module. Only GetListKhuVuc_Ban,
    ''' GetDataNhanVienLapPhieu, KiemTraTinhTienGio, GetInfoTheVip and LayThongTin_TheVip create it
    ''' when it is Nothing. Every other method assumes it was assigned earlier and fails with a null
    ''' reference otherwise.
    ''' </summary>
    Public obj As sys_ConData.sys_ConData
    Public sec As sg_Sercurity.sg_Sercurity
    Public objDanhMuc As S00_DanhMuc.S00C_DanhMuc
    Public tmp As sys_ExportExcel.sys_ExportExcel

    'Application - Workbook - Sheet
    Public oExcel As Excel.Application
    Public wBook As Excel.Workbook
    Public wSheets As Excel.Sheets

    Public dtGiaTriMacDinh As DataTable
    ''' <summary>
    ''' Refreshed from Application.OpenForms on each CheckFormIsLoad call, so it reflects the forms
    ''' open at that moment rather than a stored snapshot.
    ''' </summary>
    Private arr_f As FormCollection
    ''' <summary>
    ''' Set to the open-form count just before a new form is shown and then advanced by one. It
    ''' starts at 1, so it is never below 1 when the duplicate check runs.
    ''' </summary>
    Private TotalForm As Integer = 1
    ''' <summary>
    ''' Slots 0 through 50. The slot used is the open-form count, so indexing stays in range only
    ''' while at most 50 forms were open before the new one is shown.
    ''' </summary>
    Private myForm(50) As Form

    Public lg As String = "v"
    Public strUser As String = ""
    Public isTinhTienGio As Integer = 0
    Public isInLaiHoaDon As Integer = 0
    Public isRefreshTable As Integer = 0
    Public isAutoRefresh As Integer = 0
    Public isThoiGanRefresh As Long = 300000
    Public isBCKeToan As Integer = 0
    Public isBCNhanh As Integer = 0
    Public strFile As String = ""
    Public strTemplate As String = ""
    Public strNVDangNhap As String = ""
    Public strThanhTien As String = ""
    Public strPhiPhucVu As String = ""
    Public strGiamGia As String = ""
    Public strTongTienPhaiTra As String = ""
    Public strDatCoc As String = ""
    Public strConLai As String = ""
    Public strThue As String = ""
    Public SoLanInPhieu As Integer = 1
    Public SoLanInCheBien As Integer = 1
    Public SoLanInTraMon As Integer = 1
    Public SuaMaPhieu As Boolean = False
    Public TrungMaPhieu As Boolean = False
    ''' <summary>
    ''' Default report file name for the payment slip; nothing in this module reads it.
    ''' </summary>
    Public PhieuTTMacDinh As String = "rptPhieuThanhToan.frx"

    Public FormatDate As String = "dd/MM/yyyy"
    ''' <summary>
    ''' Custom .NET number format with grouping and up to two optional decimals: 1234.5 renders as
    ''' "1,234.5" and 1000 as "1,000", with separators taken from the current culture.
    ''' </summary>
    Public FormatNumExcel As String = "#,##0.##"
    Public formatNumReport As String = "#,##0.##"
    Public TinhGioKhiChonBan As Integer = 0
    Public LuuPhieuKhiInHD As Integer = 0
    Public ChonBanMacDinh As Integer = 1
    Public GhiNhanCongNo As Integer = 0
    Public Message_InHoaDon As Integer = 0
    Public GiaTriMacDinhKhachDua As Integer = 0
    Public isKiemTraLicense As Boolean = False
    Dim sgLicense As New sg_Controls.CControl
    Public DoanhThuTinhDenNgayHomSau As Integer = 0
    Public LamTronTongTien As Integer = 0
    Public GhiNhanTraMon As Integer = 0
    Public ThoiDiemLayGiaBan As Integer = 0
    Public GiaTrimacDinhPhutThem As Integer = 0
    Public GiaTriMacDinhCK As Integer = 0
    Public GiaTriMacDinhLoaiTT As String = "TM"
    Public GiaTriMacDinhPhiPhucVu As Integer = 0
    Public GiaTriMacDinhThueSuat As String = "00"
    Public isHetLicense As Boolean = False
    Public sdCT As Boolean = False
 
    Public MsgCloseV As String = "Dữ liệu đã thay đổi, bạn có muốn thoát không ?"
    Public MsgTitleV As String = "Thong Bao"
    Public MsgCloseE As String = "Data has changed, Do you want exit?"
    Public MsgTitleE As String = "Message"


    ''' <summary>
    ''' Opens a form at most once, with forms matched by Name rather than by instance. If an open
    ''' form has the same Name as frm, that open form is activated and True is returned. In that
    ''' case frm itself is neither shown nor disposed. Otherwise frm is shown, recorded in myForm,
    ''' and False is returned.
    ''' </summary>
    Public Function CheckFormIsLoad(ByVal frm As Form) As Boolean
        Dim bCheck As Boolean = False
        Dim index As Integer

        arr_f = System.Windows.Forms.Application.OpenForms
        For i As Integer = 0 To arr_f.Count - 1
            If frm.Name = arr_f.Item(i).Name Then
                bCheck = True
                ' Because TotalForm is at least 1, this loop always runs its body. Its test
                ' repeats the outer one, so it activates the match and returns on the first pass.
                For index = 1 To TotalForm
                    If frm.Name = arr_f.Item(i).Name Then
                        arr_f.Item(i).Activate()
                        Return bCheck
                    End If
                Next
                Return bCheck
            End If
        Next
        ' Worked case: with 3 forms open, TotalForm becomes 3. frm is then shown, making 4 open,
        ' and stored at myForm(3), after which TotalForm becomes 4.
        TotalForm = arr_f.Count
        frm.Show()
        myForm(TotalForm) = frm
        TotalForm = TotalForm + 1

        Return bCheck
    End Function

    ''' <summary>
    ''' No return type is declared, so the result is Object. It is the first cell of the procedure's
    ''' first row, typed as the database column, or the Integer 0 when no row comes back. A NULL
    ''' cell is returned as DBNull.Value rather than 0.
    ''' </summary>
    Public Function GetPrice(ByVal DishID As String, ByVal AreaID As String, ByVal Hour As Integer, ByVal Min As Integer)
        Try
            obj.Add_NewCommand("S00S_GetDonGia_HangHoa", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, AreaID)
            obj.Add_MyParametersCommand("@hour", SqlDbType.Int, Hour)
            obj.Add_MyParametersCommand("@min", SqlDbType.Int, Min)
            obj.Add_MyParametersCommand("@DishID", SqlDbType.NVarChar, DishID)
            Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            ' An empty result is the only case that falls back to 0; a row with a zero or NULL
            ' price is passed through unchanged.
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).Item(0)
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Sub DeleteSaleInvoice(ByVal ID1 As String)
        ' Both deletes run in one transaction, so either both temporary tables lose the ID1 rows
        ' or neither does. The item rows go first, then the header rows. The scalar results of the
        ' deletes are ignored.
        Try
            obj.BeginTransaction()
            obj.Add_NewCommand("delete S04T_HOADONBAN_ITEM_tmp where ID1=@ID1", sys_ConData.sys_ConData.cmdType.text)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.ExecCommand_Scalar(obj.Get_NewCommand)
            obj.Add_NewCommand("delete S04T_HOADONBAN_INFO_tmp where ID1=@ID1", sys_ConData.sys_ConData.cmdType.text)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.ExecCommand_Scalar(obj.Get_NewCommand)
            obj.CommitTransaction()
        Catch ex As Exception
            obj.RollBackTransaction()
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' The function's first cell is implicitly converted to Boolean, and no row means False. A NULL
    ''' result cannot convert to Boolean and surfaces as an exception. The function takes MaBan
    ''' before MaKV, the reverse of this method's argument order.
    ''' </summary>
    Public Function CheckTableIsOrder(ByVal MaKV As String, ByVal MaBan As String) As Boolean
        Try
            obj.Add_NewCommand("select dbo.S00F_KiemTraBanDangDat(@MaBan,@MaKV)", sys_ConData.sys_ConData.cmdType.text)
            obj.Add_MyParametersCommand("@MaBan", SqlDbType.NVarChar, MaBan)
            obj.Add_MyParametersCommand("@MaKV", SqlDbType.NVarChar, MaKV)
            Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            If dt.Rows.Count > 0 Then
                Return (dt.Rows(0).Item(0))
            Else
                Return False
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Loads the draft header, draft items, return header and return items for one table in one
    ''' area. Each ByRef table is first emptied and then replaced by a new instance from
    ''' ExecCommand_ReturnTable. Code still holding the old objects therefore sees them empty, and
    ''' the tables passed in must not be Nothing.
    ''' </summary>
    Public Sub GetData_SaleInvoice_Temp(ByVal TableID As String, ByVal AreaID As String, ByVal lang As String, ByRef dtInfo As DataTable, ByRef dtItem As DataTable, ByRef dtReturn_Info As DataTable, ByRef dtReturn_Item As DataTable)
        Try
            dtInfo.Rows.Clear()
            dtItem.Rows.Clear()
            dtReturn_Info.Rows.Clear()
            dtReturn_Item.Rows.Clear()
            obj.Add_NewCommand("S00S_GetData_HoaDonBan_Info_Temp", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, TableID)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, AreaID)
            dtInfo = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            obj.Add_NewCommand("CF01S_GetData_HoaDonBan_Item_Temp", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, TableID)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, AreaID)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            dtItem = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            obj.Add_NewCommand("CF01S_GetData_KHTraHang_Item_Temp", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, TableID)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, AreaID)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            ' The return item rows are read before the return header, and both reads finish before
            ' any cleanup below. The items therefore reflect the state before headers are pruned.
            dtReturn_Item = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            obj.Add_NewCommand("S00S_GetData_KHTraHang_Info_Temp", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, TableID)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, AreaID)
            dtReturn_Info = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            ' Cleanup runs only when a table has more than one draft header. Headers with no item
            ' rows are deleted and the header table is read again. Example: headers A and B exist
            ' and only A has items, so B is removed and dtInfo comes back with just A. If neither
            ' has items, both are deleted and dtInfo ends up empty.
            If dtInfo.Rows.Count > 1 Then
                Try
                    Dim strSQL As String = ""
                    strSQL = "delete dbo.S04T_HOADONBAN_INFO_tmp where MaBan=@MaBan and MaKV=@MaKV" _
                    & " and ID1 not in (select distinct a.ID1 from S04T_HOADONBAN_INFO_tmp a, dbo.S04T_HOADONBAN_ITEM_tmp b" _
                    & " where a.ID1=b.ID1 and a.MaBan=@MaBan and a.MaKV=@MaKV)"
                    ' The delete and the re-read share one transaction, so the reloaded dtInfo
                    ' matches what is committed. On failure the rollback restores the headers and
                    ' the error propagates through the outer handler too.
                    obj.BeginTransaction()
                    obj.Add_NewCommand(strSQL, sys_ConData.sys_ConData.cmdType.text)
                    obj.Add_MyParametersCommand("@MaKV", SqlDbType.NVarChar, AreaID)
                    obj.Add_MyParametersCommand("@MaBan", SqlDbType.NVarChar, TableID)
                    obj.ExecCommand_NoReturn(obj.Get_NewCommand)

                    obj.Add_NewCommand("S00S_GetData_HoaDonBan_Info_Temp", sys_ConData.sys_ConData.cmdType.proc)
                    obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, TableID)
                    obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, AreaID)
                    dtInfo = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
                    obj.CommitTransaction()
                Catch ex As Exception
                    obj.RollBackTransaction()
                    Throw ex

                End Try

            End If
            ' Same pruning for return headers. It uses the return header and item tables, and
            ' dtReturn_Info is reloaded only when more than one return header existed.
            If dtReturn_Info.Rows.Count > 1 Then
                Try
                    Dim strSQL As String = ""
                    strSQL = "delete dbo.S04T_PhieuTraHangKH_INFO_tmp where MaBan=@MaBan and MaKV=@MaKV" _
                    & " and ID1 not in (select distinct a.ID1 from S04T_PhieuTraHangKH_INFO_tmp a, dbo.S04T_PhieuTraHangKH_ITEM_tmp b" _
                    & " where a.ID1=b.ID1 and a.MaBan=@MaBan and a.MaKV=@MaKV)"
                    obj.BeginTransaction()
                    obj.Add_NewCommand(strSQL, sys_ConData.sys_ConData.cmdType.text)
                    obj.Add_MyParametersCommand("@MaKV", SqlDbType.NVarChar, AreaID)
                    obj.Add_MyParametersCommand("@MaBan", SqlDbType.NVarChar, TableID)
                    obj.ExecCommand_NoReturn(obj.Get_NewCommand)
                    obj.Add_NewCommand("S00S_GetData_KHTraHang_Info_Temp", sys_ConData.sys_ConData.cmdType.proc)
                    obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, TableID)
                    obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, AreaID)
                    dtReturn_Info = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
                    obj.CommitTransaction()
                Catch ex As Exception
                    obj.RollBackTransaction()
                    Throw ex

                End Try

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    Public Sub GetCompany_Info(ByRef dtCompany As DataTable)
        Try
            ' The bare procedure name is sent as the whole batch, which SQL Server runs as a
            ' procedure call because it is the first statement. GetCompanyInfo reaches the same
            ' procedure with an explicit exec.
            dtCompany = obj.ExecQuery_ReturnTable("Company_Info")
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    Public Function GetCodeName_Nhanvien_byUser(ByVal lang As String, ByVal user As String) As DataTable
        ' Unlike GetEmpID_byUser, this returns every row and column for the user and has no
        ' handler, so database errors propagate unchanged.
        obj.Add_NewCommand("S00S_GetEmpID_ByUser", sys_ConData.sys_ConData.cmdType.proc)
        obj.Add_MyParametersCommand("@UserID", SqlDbType.NVarChar, user)
        obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
        Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        Return dt
    End Function
    Public Function GetCodeName_AreaID(ByVal Type As Integer, ByVal lang As String) As DataTable
        Try
            obj.Add_NewCommand("S00S_GetCodeName_KhuVuc_Chuyen_Doi", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@Type", SqlDbType.Int, Type)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            Return dt
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' No return type is declared, so callers receive the DataTable typed as Object. AreaChon and
    ''' TableChon carry the currently chosen area and table alongside the target AreaID.
    ''' </summary>
    Public Function GetCodeName_TableID(ByVal AreaID As String, ByVal AreaChon As String, ByVal TableChon As String, ByVal Type As Integer, ByVal lang As String)
        Try
            obj.Add_NewCommand("S00S_GetCodeName_Table_Chuyen_Gop", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, AreaID)
            obj.Add_MyParametersCommand("@AreaChon", SqlDbType.NVarChar, AreaChon)
            obj.Add_MyParametersCommand("@TableChon", SqlDbType.NVarChar, TableChon)
            obj.Add_MyParametersCommand("@Type", SqlDbType.Int, Type)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            Return dt
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    'Khu vực chuyển đổi
    Public Function GetList_Area(ByVal lang As String) As DataTable
        Try
            ' Sent as a text command that calls the procedure, with @lang bound by name inside the
            ' text rather than as a procedure parameter.
            obj.Add_NewCommand("exec S00S_GetList_KhuVuc @lang", sys_ConData.sys_ConData.cmdType.text)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            Return dt
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    'khu vực, bàn chuyển gộp
    Public Function GetList_TableAndArea(ByVal lang As String) As DataTable
        Try
            obj.Add_NewCommand("exec S00S_GetList_KhuVuc_Ban @lang", sys_ConData.sys_ConData.cmdType.text)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            Return dt
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    'Mặt hàng và nhóm hàng
    Public Function GetList_DishAndDishGroup(ByVal lang As String) As DataTable
        Try
            obj.Add_NewCommand("exec S00S_GetList_HangHoaNhomHang @lang", sys_ConData.sys_ConData.cmdType.text)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            Return dt
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    Public Function GetListKhuVuc_Ban() As DataTable
        Try
            ' Creates obj on first use so this lookup also works before the module is set up
            ' elsewhere.
            If obj Is Nothing Then
                obj = New sys_ConData.sys_ConData
            End If
            ' The inner join drops tables whose area code has no row in S00T_KhuVuc. The area name
            ' always comes from the TenKV_V column, whatever lg holds, and rows follow the area's
            ' STTu order.
            obj.Add_NewCommand("Select a.MaKV,TenKV = b.TenKV_V,a.MaBan from S00T_Ban a,S00T_KhuVuc b where a.MaKV = b.MaKV order by b.STTu ", sys_ConData.sys_ConData.cmdType.text)
            Return obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Sub GetData_SaleInvoice(ByVal ID1 As String, ByVal lang As String, ByRef dtInfo As DataTable, ByRef dtItem As DataTable, ByRef dtReturn_Info As DataTable, ByRef dtReturn_Item As DataTable)
        Try
            dtInfo.Rows.Clear()
            dtItem.Rows.Clear()
            dtReturn_Info.Rows.Clear()
            dtReturn_Item.Rows.Clear()
            obj.Add_NewCommand("S04S_GetHoaDonBanSiInfo", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            dtInfo = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            obj.Add_NewCommand("S04S_GetHoaDonBanSiItem", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            obj.Add_MyParametersCommand("@Type", SqlDbType.Int, 1)
            dtItem = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            obj.Add_NewCommand("S04S_GetKHTraHangInfo", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            dtReturn_Info = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            obj.Add_NewCommand("S04S_GetKHTraHangItem", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            dtReturn_Item = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    Public Sub SaleInvoiceTemp(ByVal dtInfo As DataTable, ByVal dtItem As DataTable, ByVal dtReturn_Info As DataTable, ByVal dtReturn_Item As DataTable)
        Try
            ' Without return items, the return header rows are removed from the DataTable. Rows
            ' removed by Clear carry no row state, so they are neither inserted nor deleted by the
            ' save below.
            If dtReturn_Item.Rows.Count = 0 Then
                dtReturn_Info.Rows.Clear()
            End If
            ' All four saves share one transaction. Each UpdateTable call gets a select over its
            ' target table together with the DataTable to persist, and a failure in any one rolls
            ' back all four.
            obj.BeginTransaction()
            obj.Add_NewCommand("select * from S04T_HOADONBAN_INFO_tmp", sys_ConData.sys_ConData.cmdType.text)
            obj.UpdateTable(obj.Get_NewCommand, dtInfo)
            obj.Add_NewCommand("select * from S04T_HOADONBAN_ITEM_tmp", sys_ConData.sys_ConData.cmdType.text)
            obj.UpdateTable(obj.Get_NewCommand, dtItem)
            obj.Add_NewCommand("select * from S04T_PhieuTraHangKH_INFO_tmp", sys_ConData.sys_ConData.cmdType.text)
            obj.UpdateTable(obj.Get_NewCommand, dtReturn_Info)
            obj.Add_NewCommand("select * from S04T_PhieuTraHangKH_ITEM_tmp", sys_ConData.sys_ConData.cmdType.text)
            obj.UpdateTable(obj.Get_NewCommand, dtReturn_Item)
            obj.CommitTransaction()
        Catch ex As Exception
            obj.RollBackTransaction()
            Throw (ex)
        End Try

    End Sub
    Public Function GetPrinter_Area(ByVal AreaID As String) As String
        Try
            ' Returns the function's single value for the area, or an empty string when no row
            ' comes back.
            obj.Add_NewCommand("select dbo.S00F_GetMayIn_KhuVuc(@AreaID)", sys_ConData.sys_ConData.cmdType.text)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, AreaID)
            Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).Item(0)
            Else
                Return ""
            End If

        Catch ex As Exception
            Throw ex

        End Try
    End Function
    Public Sub Getdata_Report(ByVal dtData As DataTable, ByVal ID As String, ByVal lang As String, ByVal Type As Integer, Optional ByVal Reprint As Integer = 0)
        Try
            obj.Add_NewCommand("S00S_GetReport_HoaDonBan", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            obj.Add_MyParametersCommand("@Type", SqlDbType.NVarChar, Type)
            obj.Add_MyParametersCommand("@Reprint", SqlDbType.Int, Reprint)
            obj.FillDataTable(obj.Get_NewCommand, dtData)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    Public Sub Getdata_Report_Reprint(ByVal dtData As DataTable, ByVal ID As String, ByVal lang As String, ByVal Type As Integer)
        Try
            ' Same arguments as Getdata_Report apart from Reprint, but it uses a separate
            ' procedure that takes no @Reprint parameter.
            obj.Add_NewCommand("S00S_GetReport_HoaDonBan_RePrint", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            obj.Add_MyParametersCommand("@Type", SqlDbType.NVarChar, Type)
            obj.FillDataTable(obj.Get_NewCommand, dtData)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    Public Function GetListPrinter(ByVal MaCT As String) As DataTable
        Try
            obj.Add_NewCommand("S04S_GetMayInCheBien", sys_ConData.sys_ConData.cmdType.proc)
            ' MaCT is sent under the parameter name @MaPhieu.
            obj.Add_MyParametersCommand("@MaPhieu", SqlDbType.NVarChar, MaCT)
            Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            Return dt
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    Public Sub GetData_InCheBien(ByVal dtData As DataTable, ByVal ID As String, ByVal lang As String, ByVal Type As Integer, ByVal Printer As String)
        Try
            ' Unlike the invoice report, @Type here is declared Int, and @Printer narrows the rows
            ' to one printer.
            obj.Add_NewCommand("S00S_GetReport_InCheBien", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            obj.Add_MyParametersCommand("@Type", SqlDbType.Int, Type)
            obj.Add_MyParametersCommand("@Printer", SqlDbType.NVarChar, Printer)
            obj.FillDataTable(obj.Get_NewCommand, dtData)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    Public Function GetReport_HoaDonBan_TraHang(ByVal ID As String, ByVal lang As String, ByVal Type As Integer, ByVal Printer As String) As DataTable
        Try
            Dim dt As New DataTable
            ' @Type is declared NVarChar while the argument is an Integer, matching Getdata_Report
            ' rather than GetData_InCheBien.
            obj.Add_NewCommand("S00S_GetReport_HoaDonBan_TraHang", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            obj.Add_MyParametersCommand("@Type", SqlDbType.NVarChar, Type)
            obj.Add_MyParametersCommand("@Printer", SqlDbType.NVarChar, Printer)
            dt = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            Return dt
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function GetCodeName_Dish(ByVal lang As String) As DataTable
        Try
            obj.Add_NewCommand("CF00S_GetCodeName_Dish", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            Return dt
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Reads saved X/Y positions from Position.xml in the startup folder into the caller's table,
    ''' which must already exist. When the file is missing, it builds seven default rows at (0,0),
    ''' names the table and writes it with its schema so later ReadXml calls restore the Int16
    ''' column types. Any exception is swallowed and dt is left in whatever state it reached.
    ''' </summary>
    Public Sub GetPosition(ByRef dt As DataTable)
        Try
            If IO.File.Exists(Application.StartupPath & "\Position.xml") Then
                dt.ReadXml(Application.StartupPath & "\Position.xml")
            Else
                dt = New DataTable
                dt.Columns.Add("ID")
                ' Int16 columns limit stored coordinates to the range -32768 to 32767.
                dt.Columns.Add("X", GetType(Int16))
                dt.Columns.Add("Y", GetType(Int16))

                Dim R As DataRow
                R = dt.NewRow
                R("ID") = "GopBan"
                R("X") = 0
                R("Y") = 0
                dt.Rows.Add(R)

                R = dt.NewRow
                R("ID") = "TaoMon"
                R("X") = 0
                R("Y") = 0
                dt.Rows.Add(R)

                R = dt.NewRow
                R("ID") = "MoRong"
                R("X") = 0
                R("Y") = 0
                dt.Rows.Add(R)

                R = dt.NewRow
                R("ID") = "TraMon"
                R("X") = 0
                R("Y") = 0
                dt.Rows.Add(R)

                R = dt.NewRow
                R("ID") = "TinhGio"
                R("X") = 0
                R("Y") = 0
                dt.Rows.Add(R)
                R = dt.NewRow
                R("ID") = "TheVip"
                R("X") = 0
                R("Y") = 0
                dt.Rows.Add(R)

                R = dt.NewRow
                R("ID") = "SoLuongTra"
                R("X") = 0
                R("Y") = 0
                dt.Rows.Add(R)
                ' WriteXml refuses a DataTable without a TableName, so the name must be set before
                ' the write.
                dt.TableName = "Position"
                dt.WriteXml(Application.StartupPath & "\Position.xml", XmlWriteMode.WriteSchema)
            End If
        Catch ex As Exception

        End Try

    End Sub
    Public Function GetPriceCol() As DataTable
        Try
            Dim dtPriceCol As New DataTable
            ' Reads the same full S00T_DMBangGia table as GetPriceName, through a command here
            ' instead of ExecQuery_ReturnTable.
            obj.Add_NewCommand("Select * from S00T_DMBangGia", sys_ConData.sys_ConData.cmdType.text)
            dtPriceCol = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            Return dtPriceCol
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function GetList_BanDaDat() As DataTable
        Try
            Dim dt As DataTable = obj.ExecQuery_ReturnTable("exec S00S_GetList_BanDaDat")
            Return dt
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Sub Delete_SaleInvoiceTemp(ByVal AreaID As String, ByVal TableID As String)
        Try
            obj.BeginTransaction()
            ' The procedure removes the drafts for one area and table. The transaction makes its
            ' work all or nothing from this side, and the error is rethrown after rollback.
            obj.Add_NewCommand("Delete_SaleInvoiceTemp", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, AreaID)
            obj.Add_MyParametersCommand("@TableID", SqlDbType.NVarChar, TableID)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand)
            obj.CommitTransaction()
        Catch ex As Exception
            obj.RollBackTransaction()
            Throw (ex)
        End Try
    End Sub
    Public Function GetPriceName() As DataTable
        Try
            Dim dt As DataTable
            Dim nsql As String
            nsql = "select * from dbo.S00T_DMBangGia"
            dt = obj.ExecQuery_ReturnTable(nsql)
            Return dt

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    Public Function GetListPrice(ByVal DishID As String, ByVal lang As String) As DataTable
        Try
            Dim dt As New DataTable
            obj.Add_NewCommand("S00S_GetListBangGia_HangHoa", sys_ConData.sys_ConData.cmdType.proc)
            ' The dish code is sent under the parameter name @MaHang.
            obj.Add_MyParametersCommand("@MaHang", SqlDbType.NVarChar, DishID)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            dt = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            Return dt
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Sub GetItemHoaDonBanSi(ByRef dtInfo As DataTable, ByRef dtItem As DataTable, ByVal ID1 As String, ByVal lang As String)
        Try
            dtInfo.Rows.Clear()
            dtItem.Rows.Clear()
            obj.Add_NewCommand("S04S_GetHoaDonBanSiInfo", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            dtInfo = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            ' Unlike GetData_SaleInvoice, this item query sends no @Type, so the procedure's own
            ' default governs that case.
            obj.Add_NewCommand("S04S_GetHoaDonBanSiItem", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            dtItem = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    Public Function GetDataHangHoa(ByVal KhoHang As String, ByVal lang As String, ByVal Type As Integer) As DataTable
        Try
            obj.Add_NewCommand("S00S_GetDataHangHoa", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@KhoHang", SqlDbType.NVarChar, KhoHang)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            obj.Add_MyParametersCommand("@Type", SqlDbType.Int, Type)
            Return obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function GetCompanyInfo(Optional ByVal Type As Integer = 0) As DataTable
        Try
            Dim dtCom As New DataTable
            ' Type 0 calls the procedure and Type 1 takes the first row of CompanyInfo. Any other
            ' value returns a new DataTable with no columns or rows.
            If Type = 0 Then
                dtCom = obj.ExecQuery_ReturnTable("exec dbo.Company_Info")
            ElseIf Type = 1 Then
                dtCom = obj.ExecQuery_ReturnTable("Select top 1 * from CompanyInfo")
            End If
            Return dtCom
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The obj, strUser and lg parameters shadow the module fields, so this works on whatever
    ''' connection object is passed in. The first cell is returned only when exactly one row
    ''' matches; zero or several rows give an empty string. There is no handler, so database errors
    ''' propagate.
    ''' </summary>
    Public Function GetEmpID_byUser(ByVal obj As sys_ConData.sys_ConData, ByVal strUser As String, ByVal lg As String) As String
        Dim dtEmp As New DataTable
        obj.Add_NewCommand("S00S_GetEmpID_ByUser", sys_ConData.sys_ConData.cmdType.proc)
        obj.Add_MyParametersCommand("@UserID", SqlDbType.NVarChar, strUser)
        obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
        dtEmp = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        If dtEmp.Rows.Count = 1 Then
            Return dtEmp.Rows(0).Item(0)
        Else
            Return ""
        End If
    End Function
    Public Function GetReport_Fast(ByVal Ngay As Date, ByVal NVLapPhieu As String, ByVal Type As Integer)
        Try
            Dim dt As New DataTable
            obj.Add_NewCommand("CF01S_GetReport_Fast", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@Ngay", SqlDbType.NVarChar, DateForSQL(Ngay))
            obj.Add_MyParametersCommand("@NVThuNgan", SqlDbType.NVarChar, NVLapPhieu)
            obj.Add_MyParametersCommand("@Type", SqlDbType.Int, Type)
            dt = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            Return dt
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function GetCodeNameKhuBuc_Ban_TextSearch() As DataTable
        Try
            ' The SuDung test sits in the join condition rather than in a WHERE clause. Tables in
            ' an area not in use are still listed, but their Field3 is NULL. Name carries the area
            ' code and Code the table code.
            obj.Add_NewCommand("select  Code = a.MaBan,Name = a.MaKV,Field3 = TenKV_V from dbo.S00T_Ban a left outer join dbo.S00T_KhuVuc b on a.MaKV = b.MaKV and isnull(b.SuDung,0) = 1", sys_ConData.sys_ConData.cmdType.text)
            Return obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    Public Function KiemTraDungThuChuongTrinh(ByRef SoChungTu As Integer) As Boolean
        Try

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Sub GhiLogChuyenGopBan(ByVal ID1 As String, ByVal ID2 As String, ByVal MaBanCu As String, ByVal KhuVucCu As String, _
                                  ByVal MaBanMoi As String, ByVal KhuVucMoi As String, ByVal Loai As String)
        Try
            ' @lang comes from the module-level lg rather than from an argument, so the log
            ' follows the current session language.
            obj.Add_NewCommand("S04S_GhiLogChuyenGopBan", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@ID2", SqlDbType.NVarChar, ID2)
            obj.Add_MyParametersCommand("@MaBanCu", SqlDbType.NVarChar, MaBanCu)
            obj.Add_MyParametersCommand("@KhuVucCu", SqlDbType.NVarChar, KhuVucCu)
            obj.Add_MyParametersCommand("@MaBanMoi", SqlDbType.NVarChar, MaBanMoi)
            obj.Add_MyParametersCommand("@KhuVucMoi", SqlDbType.NVarChar, KhuVucMoi)
            obj.Add_MyParametersCommand("@Loai", SqlDbType.NVarChar, Loai)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    Public Function GetDataNhanVienLapPhieu() As DataTable
        Try
            If obj Is Nothing Then
                obj = New sys_ConData.sys_ConData
            End If
            Dim dtSource As New DataTable
            obj.Add_NewCommand("S00S_GetDataNhanVienLapPhieu", sys_ConData.sys_ConData.cmdType.proc)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lg)
            dtSource = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            Return dtSource
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the stored entry date, hour and minute through the ByRef arguments, each read by its
    ''' own query against the draft header with the given ID1.
    ''' </summary>
    Public Sub LayThoiDiemVao(ByVal ID As String, ByRef NgayVao As Date, ByRef GioVao As Integer, ByRef PhutVao As Integer)
        Try
            obj.Add_NewCommand("Select top 1 NgayVao from S04T_HOADONBAN_INFO_tmp where ID1 = @ID1", sys_ConData.sys_ConData.cmdType.text)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID)
            NgayVao = obj.ExecCommand_Scalar(obj.Get_NewCommand)
            obj.Add_NewCommand("Select top 1 GioVao from S04T_HOADONBAN_INFO_tmp where ID1 = @ID1", sys_ConData.sys_ConData.cmdType.text)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID)
            GioVao = obj.ExecCommand_Scalar(obj.Get_NewCommand)
            obj.Add_NewCommand("Select top 1 PhutVao from S04T_HOADONBAN_INFO_tmp where ID1 = @ID1", sys_ConData.sys_ConData.cmdType.text)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID)
            PhutVao = obj.ExecCommand_Scalar(obj.Get_NewCommand)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    ''' <summary>
    ''' Passes the entry and exit moments as text dates via DateForSQL plus whole hours and minutes.
    ''' The procedure's table is returned unchanged, and there is no handler. LayThoiDiemVao yields
    ''' values of the same shape as the entry arguments.
    ''' </summary>
    Public Function TinhTienGio(ByVal KhuVuc As String, ByVal MaMon As String, ByVal NgayVao As Date, ByVal GioVao As Integer, ByVal PhutVao As Integer, ByVal NgayRa As Date, ByVal GioRa As Integer, ByVal PhutRa As Integer) As DataTable
        Dim dt As New DataTable
        obj.Add_NewCommand("S00S_TinhTienGio", sys_ConData.sys_ConData.cmdType.proc)
        obj.Add_MyParametersCommand("@AreaID", SqlDbType.NVarChar, KhuVuc)
        obj.Add_MyParametersCommand("@DishID", SqlDbType.NVarChar, MaMon)
        obj.Add_MyParametersCommand("@NgayVao", SqlDbType.NVarChar, DateForSQL(NgayVao))
        obj.Add_MyParametersCommand("@GioVao", SqlDbType.Int, GioVao)
        obj.Add_MyParametersCommand("@PhutVao", SqlDbType.Int, PhutVao)
        obj.Add_MyParametersCommand("@NgayRa", SqlDbType.NVarChar, DateForSQL(NgayRa))
        obj.Add_MyParametersCommand("@GioRa", SqlDbType.Int, GioRa)
        obj.Add_MyParametersCommand("@PhutRa", SqlDbType.Int, PhutRa)
        dt = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
        Return dt
    End Function
    ''' <summary>
    ''' Fixed code for the hourly charge item. The overload below builds a one-row lookup table
    ''' holding this same code.
    ''' </summary>
    Public Function LayMaTinhGio() As String
        Return "TienGio"
    End Function
    ''' <summary>
    ''' Builds a one-row MaGio/TenGio table whose label is a fixed Vietnamese text that does not
    ''' depend on lang.
    ''' </summary>
    Public Function LayMaTinhGio(ByVal lang As String) As DataTable
        Dim dt As New DataTable
        Dim R As DataRow
        dt.Columns.Add("MaGio")
        dt.Columns.Add("TenGio")
        R = dt.NewRow
        R("MaGio") = "TienGio"
        R("TenGio") = "Tiền giờ"
        dt.Rows.Add(R)
        Return dt
    End Function
    
    Public Function KiemTraTinhTienGio() As Integer
        Try
            If obj Is Nothing Then
                obj = New sys_ConData.sys_ConData
            End If
            ' The scalar function result is converted implicitly to Integer. A NULL result would
            ' fail that conversion and be rethrown.
            Dim soduocung As Integer = obj.ExecQuery_Scalar("select dbo.S00F_KiemTraTinhTienGio()")
            Return soduocung
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetInfoTheVip() As DataTable
        Try
            If obj Is Nothing Then
                obj = New sys_ConData.sys_ConData
            End If
            ' The procedure takes no parameters, so the result depends only on the database state.
            obj.Add_NewCommand("S07S_GetInfo_TheVip", sys_ConData.sys_ConData.cmdType.proc)
            Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function LayThongTin_TheVip() As DataTable
        Try
            If obj Is Nothing Then
                obj = New sys_ConData.sys_ConData
            End If
            ' Same lazy creation of obj as GetInfoTheVip, but it calls a different parameterless
            ' procedure.
            obj.Add_NewCommand("S07S_LayThongTin_TheVip", sys_ConData.sys_ConData.cmdType.proc)
            Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Module
