Imports System.Configuration
Imports MySqlConnector

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Direct access to the test database, to seed rows and check what the program wrote.</summary>
Public Module Db
    Public Function Conn() As MySqlConnection
        Dim c As New MySqlConnection(ConfigurationManager.ConnectionStrings("S04BanHang").ConnectionString)
        c.Open()
        Return c
    End Function

    ''' <summary>Runs sql with the values as @p0, @p1, ...</summary>
    Public Function Exec(ByVal sql As String, ParamArray values() As Object) As Integer
        Using c = Conn(), cmd = Command(c, sql, values)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function Scalar(ByVal sql As String, ParamArray values() As Object) As Object
        Using c = Conn(), cmd = Command(c, sql, values)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Function Table(ByVal sql As String, ParamArray values() As Object) As DataTable
        Dim dt As New DataTable
        Using c = Conn(), cmd = Command(c, sql, values), da As New MySqlDataAdapter(cmd)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    Private Function Command(ByVal c As MySqlConnection, ByVal sql As String, ByVal values() As Object) As MySqlCommand
        Dim cmd As New MySqlCommand(sql, c)
        For i = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd
    End Function

    ''' <summary>Gives the module the connection the program's screens set up.</summary>
    Public Sub UseModuleConnection()
        S04_BanHang.MdBanHang.obj = New sys_ConData.sys_ConData()
    End Sub

    ''' <summary>An open bill header with the given lines, as the sales screen saves it.</summary>
    Public Sub SeedOpenBill(ByVal ID1 As String, ByVal MaKV As String, ByVal MaBan As String, ParamArray items() As String)
        Exec("insert into S04T_HOADONBAN_INFO_tmp (ID1, ID2, MaKV, MaBan, TrangThai, NgayVao, GioVao, PhutVao, Field3) values (@p0, @p0, @p1, @p2, 0, now(), 10, 0, now())", ID1, MaKV, MaBan)
        For Each it In items
            Exec("insert into S04T_HOADONBAN_ITEM_tmp (ID1, MaHang, TenHang, SoLuong, GiaBan, TienHang, ThanhTien) values (@p0, @p1, @p1, 1, 10000, 10000, 10000)", ID1, it)
        Next
    End Sub

    Public Sub ClearBills(ByVal MaKV As String)
        Exec("delete i from S04T_HOADONBAN_ITEM_tmp i join S04T_HOADONBAN_INFO_tmp h on h.ID1 = i.ID1 where h.MaKV = @p0", MaKV)
        Exec("delete from S04T_HOADONBAN_INFO_tmp where MaKV = @p0", MaKV)
    End Sub
End Module
