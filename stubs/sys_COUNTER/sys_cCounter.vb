' Replacement for sys_COUNTER.sys_cCounter, the maker's document-numbering class, written for this
' project from its callers (the original library can't be had). The numbers are kept in the table
' sys_Counter (src/db/05_services.sql), one row per document type: HDBanLe, HDBanSi, HangHoa,
' ThanhPham, NVL. The aaGet* calls only read the next number; only the aaGhiTang* calls advance it.
' Every call runs on the caller's sys_ConData, so inside the caller's transaction when one is open.

Namespace sys_COUNTER

    Public Class sys_cCounter

        Private ReadOnly obj As sys_ConData.sys_ConData
        ' The business day of the last number read per type, which the next aaGhiTangCounter of
        ' that type advances.
        Private ReadOnly ngayDoc As New Dictionary(Of String, Date)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ByVal obj As sys_ConData.sys_ConData)
            Me.obj = obj
        End Sub

        Public Sub New()
            Me.New(New sys_ConData.sys_ConData())
        End Sub

        ''' <summary>The counter row of the type; NgayMoi tells whether ngay starts a new day for a
        ''' type numbered by day.</summary>
        Private Function Doc(ByVal loai As String, ByVal ngay As Date) As DataRow
            obj.Add_NewCommand("select TienTo, DoDai, SoCuoi, TheoNgay, TheoNgay and not (NgayCuoi <=> @Ngay) as NgayMoi, TienToDVCS, DoDaiDVCS, SoCuoiDVCS from sys_Counter where LoaiCT = @LoaiCT")
            obj.Add_MyParametersCommand("@Ngay", SqlDbType.DateTime, ngay)
            obj.Add_MyParametersCommand("@LoaiCT", SqlDbType.NVarChar, loai)
            Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand())
            If dt.Rows.Count = 0 Then Throw New ArgumentException("Không có bộ đếm chứng từ '" & loai & "'.")
            Return dt.Rows(0)
        End Function

        ''' <summary>The next document number of the type, e.g. "HS000001". A type numbered by day
        ''' (TheoNgay) carries the business day and restarts at 1 each day, e.g. "HD250509-0001".</summary>
        Public Function aaGetCounter(ByVal loai As String, Optional ByVal ngay As Date = Nothing) As String
            If ngay = Nothing Then ngay = Date.Today
            ngay = ngay.Date
            ngayDoc(loai) = ngay
            Dim r As DataRow = Doc(loai, ngay)
            Dim so As Integer = If(CBool(r("NgayMoi")), 1, CInt(r("SoCuoi")) + 1)
            Dim s As String = CStr(r("TienTo"))
            If CBool(r("TheoNgay")) Then s &= ngay.ToString("yyMMdd") & "-"
            Return s & so.ToString().PadLeft(CInt(r("DoDai")), "0"c)
        End Function

        ''' <summary>Takes the number aaGetCounter gave (for a type numbered by day: of the day it
        ''' was last read for, else today).</summary>
        Public Sub aaGhiTangCounter(ByVal loai As String)
            Dim ngay As Date = Date.Today
            If ngayDoc.ContainsKey(loai) Then ngay = ngayDoc(loai)
            obj.Add_NewCommand("update sys_Counter set SoCuoi = case when TheoNgay and not (NgayCuoi <=> @Ngay) then 1 else SoCuoi + 1 end, " &
                               "NgayCuoi = case when TheoNgay then @Ngay else NgayCuoi end where LoaiCT = @LoaiCT")
            obj.Add_MyParametersCommand("@Ngay", SqlDbType.DateTime, ngay)
            obj.Add_MyParametersCommand("@LoaiCT", SqlDbType.NVarChar, loai)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand())
        End Sub

        ''' <summary>The next unit code (ID1) of the type: the unit's prefix and its own running
        ''' number, e.g. "BL000001".</summary>
        Public Function aaGetMaDVCS(ByVal loai As String) As String
            Dim r As DataRow = Doc(loai, Date.Today)
            Return CStr(r("TienToDVCS")) & (CInt(r("SoCuoiDVCS")) + 1).ToString().PadLeft(CInt(r("DoDaiDVCS")), "0"c)
        End Function

        Public Sub aaGhiTangMaDVCS(ByVal loai As String)
            obj.Add_NewCommand("update sys_Counter set SoCuoiDVCS = SoCuoiDVCS + 1 where LoaiCT = @LoaiCT")
            obj.Add_MyParametersCommand("@LoaiCT", SqlDbType.NVarChar, loai)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand())
        End Sub

    End Class

End Namespace
