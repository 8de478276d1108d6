' Replacement for sys_Utility.sys_Utility, the maker's shared helper functions, written for this
' project from its callers (the original library can't be had). The screens reach these members
' through "Imports sys_Utility.sys_Utility" and as sys_Utility.sys_Utility.X(...).
Imports System.Globalization
Imports C1.Win.C1FlexGrid
Imports sg_Controls

Namespace sys_Utility

    Public NotInheritable Class sys_Utility

        Private Sub New()
        End Sub

#Region "Controls and the header row"
        ' A control maps to the row column named by its Name without the three-letter prefix
        ' (txtMaKV -> MaKV), as the project's own twins in S04F_HoaDonBan03.9/.10/.5 do. Controls
        ' tagged "N" are left out, and so are names the row has no column for; children are
        ' always visited.

        Private Shared Function IsSkipped(ByVal ctrl As Control) As Boolean
            Return Convert.ToString(ctrl.Tag) = "N"
        End Function

        Private Shared Function FieldName(ByVal ctrl As Control, ByVal dr As DataRow) As String
            If ctrl.Name Is Nothing OrElse ctrl.Name.Length <= 3 Then Return Nothing
            Dim s As String = ctrl.Name.Substring(3)
            If Not dr.Table.Columns.Contains(s) Then Return Nothing
            Return s
        End Function

        ''' <summary>Copies the values of the form's controls into the row.</summary>
        Public Shared Sub GetDataFromControl(ByVal dr As DataRow, ByVal ctrl As Control)
            If Not IsSkipped(ctrl) Then
                Dim f As String = FieldName(ctrl, dr)
                If f IsNot Nothing Then
                    If TypeOf ctrl Is sg_TextBox Then
                        Dim v As Object = CType(ctrl, sg_TextBox).aaText
                        ' A blank box puts 0 in a number column (a DataRow refuses "" there).
                        Dim tc As TypeCode = Type.GetTypeCode(dr.Table.Columns(f).DataType)
                        If CStr(v).Trim = "" AndAlso tc >= TypeCode.SByte AndAlso tc <= TypeCode.Decimal Then v = 0
                        dr(f) = v
                    ElseIf TypeOf ctrl Is sg_ComboTwoCol Then
                        dr(f) = CType(ctrl, sg_ComboTwoCol).aaValueCode
                    ElseIf TypeOf ctrl Is sg_CheckBox Then
                        dr(f) = CType(ctrl, sg_CheckBox).aaChecked
                    ElseIf TypeOf ctrl Is sg_DateTimePicker Then
                        dr(f) = CType(ctrl, sg_DateTimePicker).aaValue
                    ElseIf TypeOf ctrl Is CheckBox Then
                        dr(f) = CType(ctrl, CheckBox).Checked
                    End If
                End If
            End If
            For Each c As Control In ctrl.Controls
                GetDataFromControl(dr, c)
            Next
        End Sub

        ''' <summary>Shows the row's values in the form's controls. A NULL shows as "0" in a
        ''' number-only box, "" in other boxes, False in check boxes and today in date boxes. A
        ''' deleted or detached row leaves the controls as they are.</summary>
        Public Shared Sub SetDataToControl(ByVal dr As DataRow, ByVal ctrl As Control)
            If dr.RowState = DataRowState.Deleted OrElse dr.RowState = DataRowState.Detached Then Exit Sub
            If Not IsSkipped(ctrl) Then
                Dim f As String = FieldName(ctrl, dr)
                If f IsNot Nothing Then
                    Dim v As Object = dr(f)
                    Dim isNull As Boolean = IsDBNull(v)
                    If TypeOf ctrl Is sg_TextBox Then
                        With CType(ctrl, sg_TextBox)
                            .aaText = If(isNull, If(.aaOnlyNumber, "0", ""), v)
                        End With
                    ElseIf TypeOf ctrl Is sg_ComboTwoCol Then
                        CType(ctrl, sg_ComboTwoCol).aaValueCode = If(isNull, "", v)
                    ElseIf TypeOf ctrl Is sg_CheckBox Then
                        CType(ctrl, sg_CheckBox).aaChecked = If(isNull, False, v)
                    ElseIf TypeOf ctrl Is sg_DateTimePicker Then
                        CType(ctrl, sg_DateTimePicker).aaValue = If(isNull, Now.Date, v)
                    ElseIf TypeOf ctrl Is CheckBox Then
                        CType(ctrl, CheckBox).Checked = If(isNull, False, v)
                    End If
                End If
            End If
            For Each c As Control In ctrl.Controls
                SetDataToControl(dr, c)
            Next
        End Sub

        ''' <summary>Clears the form's controls for a new document: "0" or "" in boxes, the first
        ''' item in combos, unchecked, now in date boxes. Controls tagged "N" (the dish and
        ''' quantity boxes, the card holder's details the form clears itself) keep their value.</summary>
        Public Shared Sub RefreshDataOnControl(ByVal ctrl As Control)
            If IsSkipped(ctrl) Then
            ElseIf TypeOf ctrl Is sg_TextBox Then
                With CType(ctrl, sg_TextBox)
                    .aaText = If(.aaOnlyNumber, "0", "")
                End With
            ElseIf TypeOf ctrl Is sg_ComboTwoCol Then
                CType(ctrl, sg_ComboTwoCol).aaSelectIndex = 0
            ElseIf TypeOf ctrl Is sg_CheckBox Then
                CType(ctrl, sg_CheckBox).aaChecked = False
            ElseIf TypeOf ctrl Is sg_DateTimePicker Then
                CType(ctrl, sg_DateTimePicker).aaValue = Now
            ElseIf TypeOf ctrl Is CheckBox Then
                CType(ctrl, CheckBox).Checked = False
            End If
            For Each c As Control In ctrl.Controls
                RefreshDataOnControl(c)
            Next
        End Sub

        ''' <summary>Enables or disables the form's data controls (not those tagged "N").</summary>
        Public Shared Sub Enable_Control(ByVal isEnable As Boolean, ByVal ctrl As Control)
            If (TypeOf ctrl Is sg_TextBox OrElse TypeOf ctrl Is sg_ComboTwoCol OrElse TypeOf ctrl Is sg_DateTimePicker OrElse
                TypeOf ctrl Is CheckBox OrElse TypeOf ctrl Is sg_CheckBox) AndAlso Not IsSkipped(ctrl) Then
                ctrl.Enabled = isEnable
            End If
            For Each c As Control In ctrl.Controls
                Enable_Control(isEnable, c)
            Next
        End Sub
#End Region

#Region "Grid layouts"
        ' A grid's layout is kept in sys_DinhDangLuoi, one row per column under the caller's key
        ' ("Form.grid"): position, width, visibility and the caption in each language.

        Public Shared Sub SetFormatGrid(ByVal grid As C1FlexGrid, ByVal key As String, ByVal lang As String)
            SetFormatGrid(grid, key, New sys_ConData.sys_ConData(), lang)
        End Sub

        ''' <summary>Applies the layout saved under key; columns it does not name keep theirs and
        ''' follow the saved ones.</summary>
        Public Shared Sub SetFormatGrid(ByVal grid As C1FlexGrid, ByVal key As String, ByVal obj As sys_ConData.sys_ConData, ByVal lang As String)
            obj.Add_NewCommand("select TenCot, DoRong, HienThi, TieuDe_V, TieuDe_E from sys_DinhDangLuoi where MaLuoi = @MaLuoi order by ThuTu, TenCot")
            obj.Add_MyParametersCommand("@MaLuoi", SqlDbType.NVarChar, key)
            Dim dt As DataTable = obj.ExecCommand_ReturnTable(obj.Get_NewCommand())
            Dim pos As Integer = grid.Cols.Fixed
            For Each r As DataRow In dt.Rows
                Dim i As Integer = ColIndex(grid, CStr(r("TenCot")))
                If i < 0 Then Continue For
                If i <> pos Then MoveCol(grid, i, pos)
                With grid.Cols(pos)
                    .Width = CInt(r("DoRong"))
                    .Visible = CBool(r("HienThi"))
                    Dim cap As Object = If(String.Equals(lang, "e", StringComparison.OrdinalIgnoreCase), r("TieuDe_E"), r("TieuDe_V"))
                    If Not IsDBNull(cap) AndAlso CStr(cap) <> "" Then .Caption = CStr(cap)
                End With
                pos += 1
            Next
        End Sub

        Public Shared Sub SaveFormatGrid(ByVal grid As C1FlexGrid, ByVal key As String)
            SaveFormatGrid(grid, key, New sys_ConData.sys_ConData())
        End Sub

        ''' <summary>Saves each column's position, width and visibility under key. A column seen
        ''' for the first time also keeps its current caption as the Vietnamese one.</summary>
        Public Shared Sub SaveFormatGrid(ByVal grid As C1FlexGrid, ByVal key As String, ByVal obj As sys_ConData.sys_ConData)
            For i As Integer = grid.Cols.Fixed To grid.Cols.Count - 1
                Dim c = grid.Cols(i)
                If String.IsNullOrEmpty(c.Name) Then Continue For
                obj.Add_NewCommand("insert into sys_DinhDangLuoi (MaLuoi, TenCot, ThuTu, DoRong, HienThi, TieuDe_V) values (@MaLuoi, @TenCot, @ThuTu, @DoRong, @HienThi, @TieuDe) " &
                                   "on duplicate key update ThuTu = values(ThuTu), DoRong = values(DoRong), HienThi = values(HienThi)")
                obj.Add_MyParametersCommand("@MaLuoi", SqlDbType.NVarChar, key)
                obj.Add_MyParametersCommand("@TenCot", SqlDbType.NVarChar, c.Name)
                obj.Add_MyParametersCommand("@ThuTu", SqlDbType.Int, i)
                obj.Add_MyParametersCommand("@DoRong", SqlDbType.Int, c.Width)
                obj.Add_MyParametersCommand("@HienThi", SqlDbType.Bit, c.Visible)
                obj.Add_MyParametersCommand("@TieuDe", SqlDbType.NVarChar, If(c.Caption, c.Name))
                obj.ExecCommand_NoReturn(obj.Get_NewCommand())
            Next
        End Sub

        ''' <summary>The program never moves a column, so the replacement grid has no public Move;
        ''' this library reorders the grid's column list itself.</summary>
        Private Shared Sub MoveCol(ByVal grid As C1FlexGrid, ByVal from As Integer, ByVal [to] As Integer)
            Dim c As Column = grid.Cols(from)
            grid.Cols.List.RemoveAt(from)
            grid.Cols.List.Insert([to], c)
            grid.LayoutChanged(True)
        End Sub

        Private Shared Function ColIndex(ByVal grid As C1FlexGrid, ByVal name As String) As Integer
            For i As Integer = grid.Cols.Fixed To grid.Cols.Count - 1
                If String.Equals(grid.Cols(i).Name, name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function
#End Region

#Region "Numbers and dates"
        ''' <summary>Sum of a column over the rows that are not deleted; NULLs count as 0.</summary>
        Public Shared Function Sum_Col(ByVal dt As DataTable, ByVal colName As String) As Double
            Dim s As Double = 0
            For Each r As DataRow In dt.Rows
                If r.RowState = DataRowState.Deleted Then Continue For
                If Not IsDBNull(r(colName)) Then s += CDbl(r(colName))
            Next
            Return s
        End Function

        ''' <summary>Rounds to the given number of decimals, halves away from zero.</summary>
        Public Shared Function LamTronSo(ByVal value As Double, ByVal digits As Integer) As Double
            Return Math.Round(value, digits, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>A date as MariaDB reads it, both inside SQL literals and as a parameter.</summary>
        Public Shared Function DateForSQL(ByVal d As Date) As String
            Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        End Function

        Private Shared ReadOnly ChuSo() As String = {"không", "một", "hai", "ba", "bốn", "năm", "sáu", "bảy", "tám", "chín"}

        ''' <summary>A whole amount in Vietnamese words, e.g. 1250000 -> "Một triệu hai trăm năm
        ''' mươi nghìn đồng".</summary>
        Public Shared Function DocSoRaChu(ByVal n As ULong) As String
            Dim s As String = If(n = 0UL, "không", DocSo(n, False))
            Return Char.ToUpper(s(0)) & s.Substring(1) & " đồng"
        End Function

        ''' <summary>Reads n > 0. full: n follows a higher part, so its leading zeros are read
        ''' ("không trăm", "linh").</summary>
        Private Shared Function DocSo(ByVal n As ULong, ByVal full As Boolean) As String
            Const Ty As ULong = 1000000000UL
            If n >= Ty Then
                Dim s As String = DocSo(n \ Ty, full) & " tỷ"
                If n Mod Ty > 0UL Then s &= " " & DocSo(n Mod Ty, True)
                Return s
            End If
            Dim parts As New List(Of String)
            Dim units() As String = {" triệu", " nghìn", ""}
            Dim groups() As Integer = {CInt(n \ 1000000UL), CInt(n \ 1000UL Mod 1000UL), CInt(n Mod 1000UL)}
            For k As Integer = 0 To 2
                If groups(k) = 0 Then Continue For
                parts.Add(DocBaSo(groups(k), full OrElse parts.Count > 0) & units(k))
            Next
            Return String.Join(" ", parts)
        End Function

        ''' <summary>Reads a group of three digits (1..999).</summary>
        Private Shared Function DocBaSo(ByVal n As Integer, ByVal full As Boolean) As String
            Dim tram As Integer = n \ 100, chuc As Integer = n \ 10 Mod 10, dv As Integer = n Mod 10
            Dim w As New List(Of String)
            If tram > 0 OrElse full Then w.Add(ChuSo(tram) & " trăm")
            If chuc = 0 Then
                If dv > 0 AndAlso w.Count > 0 Then w.Add("linh")
            ElseIf chuc = 1 Then
                w.Add("mười")
            Else
                w.Add(ChuSo(chuc) & " mươi")
            End If
            If dv = 1 AndAlso chuc > 1 Then
                w.Add("mốt")
            ElseIf dv = 5 AndAlso chuc > 0 Then
                w.Add("lăm")
            ElseIf dv > 0 Then
                w.Add(ChuSo(dv))
            End If
            Return String.Join(" ", w)
        End Function
#End Region

        ''' <summary>The rule for new codes (items, invoices): letters without accents, digits and
        ''' the characters _ - . only. An empty code is the callers' own check. On a break, message
        ''' gets the rule, worded to follow "Mã hàng " / "Mã phiếu ".</summary>
        Public Shared Function KiemTraQuyTacNhapMaChuongTrinh(ByVal code As String, ByRef message As String) As Boolean
            For Each ch As Char In If(code, "")
                If Not ((ch >= "A"c AndAlso ch <= "Z"c) OrElse (ch >= "a"c AndAlso ch <= "z"c) OrElse
                        (ch >= "0"c AndAlso ch <= "9"c) OrElse ch = "_"c OrElse ch = "-"c OrElse ch = "."c) Then
                    message = "chỉ được gồm chữ cái không dấu, chữ số và các ký tự _ - . (không có khoảng trắng)."
                    Return False
                End If
            Next
            message = ""
            Return True
        End Function

    End Class

End Namespace
