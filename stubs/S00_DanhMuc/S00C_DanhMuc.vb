' Replacement for S00_DanhMuc.S00C_DanhMuc, the maker's catalogue look-up class, written for this
' project from its callers (the original library can't be had). Each GetCodeName_* returns the
' catalogue as a Code/Name table for the combos, read from the S00T_* tables of src/db/01_schema.sql;
' names are Vietnamese, or English (falling back to Vietnamese) when the language is "e".

Namespace S00_DanhMuc

    Public Class S00C_DanhMuc

        Private ReadOnly obj As sys_ConData.sys_ConData
        Private ReadOnly english As Boolean

        Public Sub New(ByVal obj As sys_ConData.sys_ConData, ByVal lang As String)
            Me.obj = obj
            english = String.Equals(lang, "e", StringComparison.OrdinalIgnoreCase)
        End Sub

        ''' <summary>The name column of a catalogue with _V and _E names, in the language.</summary>
        Private Function Ten(ByVal col As String) As String
            Return If(english, "coalesce(nullif(" & col & "_E, ''), " & col & "_V)", col & "_V")
        End Function

        Private Function Query(ByVal sql As String) As DataTable
            obj.Add_NewCommand(sql)
            Return obj.ExecCommand_ReturnTable(obj.Get_NewCommand())
        End Function

        Public Function GetCodeName_NhanVien() As DataTable
            Return Query("select MaNV as Code, TenNV as Name from S00T_NhanVien where SuDung order by MaNV")
        End Function

        Public Function GetCodeName_KhachHang() As DataTable
            Return Query("select MaKH as Code, TenKH as Name from S00T_KhachHang where SuDung order by MaKH")
        End Function

        ''' <summary>Address and phone of a customer (DiaChi, DienThoai); no row when unknown.</summary>
        Public Function GetDataInfo_KhachHang(ByVal MaKH As String) As DataTable
            obj.Add_NewCommand("select MaKH, TenKH, DiaChi, DienThoai, MaSoThue from S00T_KhachHang where MaKH = @MaKH")
            obj.Add_MyParametersCommand("@MaKH", SqlDbType.NVarChar, MaKH)
            Return obj.ExecCommand_ReturnTable(obj.Get_NewCommand())
        End Function

        ''' <summary>Every payment type.</summary>
        Public Function GetCodeName_HinhThucTT() As DataTable
            Return Query("select MaHTTT as Code, " & Ten("TenHTTT") & " as Name from S00T_HinhThucTT order by STTu, MaHTTT")
        End Function

        ''' <summary>The payment types taken at the counter (the retail screens' list).</summary>
        Public Function GetCodeName_HinhThucTT_TM() As DataTable
            Return Query("select MaHTTT as Code, " & Ten("TenHTTT") & " as Name from S00T_HinhThucTT where TienMat order by STTu, MaHTTT")
        End Function

        ''' <summary>Tax rates: Name is the percent as text (the screens read it with CInt), Field3
        ''' the rate's name.</summary>
        Public Function GetCodeName_ThueSuat() As DataTable
            Return Query("select MaThue as Code, cast(ThueSuat as char) as Name, " & Ten("TenThue") & " as Field3 from S00T_ThueSuat order by ThueSuat, MaThue")
        End Function

        Public Function GetCodeName_KhoHang() As DataTable
            Return Query("select MaKho as Code, " & Ten("TenKho") & " as Name from S00T_KhoHang where SuDung order by MaKho")
        End Function

        ''' <summary>The default warehouse (first row) for new wholesale lines.</summary>
        Public Function GetCodeName_KhoMacDinh() As DataTable
            Return Query("select MaKho as Code, " & Ten("TenKho") & " as Name from S00T_KhoHang where SuDung and MacDinh order by MaKho")
        End Function

        Public Function GetCodeName_KhuVuc() As DataTable
            Return Query("select MaKV as Code, " & Ten("TenKV") & " as Name from S00T_KhuVuc where SuDung order by STTu, MaKV")
        End Function

        ''' <summary>The items that are sold: finished products (LoaiHH 0) and goods (LoaiHH 1).</summary>
        Public Function GetCodeName_HangHoa_ThanhPham() As DataTable
            Return Query("select MaHang as Code, " & Ten("TenHang") & " as Name from S00T_HangHoa where SuDung and LoaiHH in (0, 1) order by STTu, MaHang")
        End Function

        Public Function GetCodeName_NhomHang() As DataTable
            Return Query("select MaNhom as Code, " & Ten("TenNhom") & " as Name from S00T_NhomHang where SuDung order by STTu, MaNhom")
        End Function

        Public Function GetCodeName_PPTinhGiaVon() As DataTable
            Return Query("select MaPP as Code, " & Ten("TenPP") & " as Name from S00T_PPTinhGiaVon order by MaPP")
        End Function

        ''' <summary>The value of a system parameter of S00T_HeThong (text; the caller converts
        ''' it); 0 when the key is missing.</summary>
        Public Function GetThamSoHeThong(ByVal key As String) As Object
            obj.Add_NewCommand("select GiaTri from S00T_HeThong where MaTS = @MaTS")
            obj.Add_MyParametersCommand("@MaTS", SqlDbType.NVarChar, key)
            Dim v As Object = obj.ExecCommand_Scalar(obj.Get_NewCommand())
            If v Is Nothing OrElse IsDBNull(v) Then Return 0
            Return v
        End Function

    End Class

End Namespace
