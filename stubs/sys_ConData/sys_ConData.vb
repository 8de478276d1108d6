' Replacement for the maker's data-access library sys_ConData, written for this project from its
' callers. SQL Server can't be had here: every command goes to this machine's MariaDB through
' MySqlConnector. The SQL in src/ stays as written; the T-SQL forms it uses (DELETE without FROM,
' TOP n, two-argument isnull, "select alias = expr", exec and a bare procedure name
' as a batch, the dbo. prefix) are turned into MariaDB here, and nothing more.
Imports System.Configuration
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace sys_ConData

    Public Class sys_ConData

        Public Enum cmdType
            proc
            text
        End Enum

        Private ReadOnly conn As MySqlConnection
        Private tran As MySqlTransaction
        Private cmdNew As MySqlCommand

        ''' <summary>The connection string is the setting "S04BanHang" of the program's config file.</summary>
        Public Sub New()
            conn = New MySqlConnection(ConfigurationManager.ConnectionStrings("S04BanHang").ConnectionString)
        End Sub

        Public Sub Add_NewCommand(ByVal sql As String, Optional ByVal type As cmdType = cmdType.text)
            cmdNew = New MySqlCommand()
            If type = cmdType.proc Then
                cmdNew.CommandType = CommandType.StoredProcedure
                cmdNew.CommandText = sql.Trim()
            Else
                cmdNew.CommandText = ToMariaDB(sql)
            End If
        End Sub

        ''' <summary>The value goes as it is; MariaDB converts it to the column or parameter type,
        ''' as SQL Server did for the callers that pass numbers as text.</summary>
        Public Sub Add_MyParametersCommand(ByVal name As String, ByVal type As SqlDbType, ByVal value As Object)
            cmdNew.Parameters.AddWithValue("@" & name.TrimStart("@"c), If(value, DBNull.Value))
        End Sub

        Public Function Get_NewCommand() As MySqlCommand
            Return cmdNew
        End Function

        Public Function ExecCommand_ReturnTable(ByVal cmd As MySqlCommand) As DataTable
            Dim dt As New DataTable
            FillDataTable(cmd, dt)
            Return dt
        End Function

        Public Sub FillDataTable(ByVal cmd As MySqlCommand, ByVal dt As DataTable)
            Using da As New MySqlDataAdapter(Prepare(cmd))
                da.Fill(dt)
            End Using
            Done()
        End Sub

        Public Function ExecCommand_Scalar(ByVal cmd As MySqlCommand) As Object
            Dim o As Object = Prepare(cmd).ExecuteScalar()
            Done()
            Return o
        End Function

        Public Sub ExecCommand_NoReturn(ByVal cmd As MySqlCommand)
            Prepare(cmd).ExecuteNonQuery()
            Done()
        End Sub

        Public Function ExecQuery_ReturnTable(ByVal sql As String) As DataTable
            Add_NewCommand(sql)
            Return ExecCommand_ReturnTable(cmdNew)
        End Function

        Public Function ExecQuery_Scalar(ByVal sql As String) As Object
            Add_NewCommand(sql)
            Return ExecCommand_Scalar(cmdNew)
        End Function

        ''' <summary>cmd is "select * from T": an adapter with a command builder writes the table's
        ''' added, changed and deleted rows, matching rows on the key columns only.</summary>
        Public Sub UpdateTable(ByVal cmd As MySqlCommand, ByVal dt As DataTable)
            Using da As New MySqlDataAdapter(Prepare(cmd))
                Using cb As New MySqlCommandBuilder(da)
                    cb.ConflictOption = ConflictOption.OverwriteChanges
                    da.Update(dt)
                End Using
            End Using
            Done()
        End Sub

        Public Sub BeginTransaction()
            Open()
            tran = conn.BeginTransaction()
        End Sub

        Public Sub CommitTransaction()
            tran.Commit()
            tran = Nothing
            Done()
        End Sub

        ''' <summary>Does nothing when no transaction is open.</summary>
        Public Sub RollBackTransaction()
            If tran Is Nothing Then Exit Sub
            tran.Rollback()
            tran = Nothing
            Done()
        End Sub

        Private Sub Open()
            If conn.State <> ConnectionState.Open Then conn.Open()
        End Sub

        ''' <summary>The connection stays open while a transaction is, and is closed after each
        ''' command otherwise.</summary>
        Private Sub Done()
            If tran Is Nothing Then conn.Close()
        End Sub

        Private Function Prepare(ByVal cmd As MySqlCommand) As MySqlCommand
            Open()
            cmd.Connection = conn
            cmd.Transaction = tran
            If cmd.CommandType = CommandType.StoredProcedure Then AddMissingParameters(cmd)
            Return cmd
        End Function

        ''' <summary>A procedure parameter that the caller leaves out is passed as NULL, so that the
        ''' procedure applies its default.</summary>
        Private Sub AddMissingParameters(ByVal cmd As MySqlCommand)
            Dim q As New MySqlCommand("select PARAMETER_NAME from information_schema.PARAMETERS where SPECIFIC_SCHEMA = database() and SPECIFIC_NAME = @p and PARAMETER_NAME is not null", conn, tran)
            q.Parameters.AddWithValue("@p", cmd.CommandText)
            Dim names As New List(Of String)
            Using r = q.ExecuteReader()
                While r.Read()
                    names.Add(r.GetString(0))
                End While
            End Using
            For Each n In names
                If Not cmd.Parameters.Contains("@" & n) Then cmd.Parameters.AddWithValue("@" & n, DBNull.Value)
            Next
        End Sub

        ''' <summary>Turns the T-SQL forms of the program's SQL into MariaDB.</summary>
        Public Shared Function ToMariaDB(ByVal sql As String) As String
            Dim s = Regex.Replace(sql.Trim(), "\bdbo\.", "", RegexOptions.IgnoreCase)
            Dim m = Regex.Match(s, "^exec\s+(\w+)\s*(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then Return "call " & m.Groups(1).Value & "(" & m.Groups(2).Value.Trim() & ")"
            If Regex.IsMatch(s, "^\w+$") AndAlso Not Regex.IsMatch(s, "^(select|commit|rollback)$", RegexOptions.IgnoreCase) Then Return "call " & s & "()"
            s = Regex.Replace(s, "^delete\s+(?!from\b)", "delete from ", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bisnull\s*\(", "ifnull(", RegexOptions.IgnoreCase)
            m = Regex.Match(s, "^select\s+top\s+(\d+)\s+", RegexOptions.IgnoreCase)
            If m.Success Then s = "select " & s.Substring(m.Length) & " limit " & m.Groups(1).Value
            m = Regex.Match(s, "^select\s+(.*?)\s+from\s", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                Dim cols = Regex.Replace(m.Groups(1).Value, "(^|,)\s*(\w+)\s*=\s*([\w.]+)", "$1$3 as $2")
                s = "select " & cols & s.Substring(m.Groups(1).Index + m.Groups(1).Length)
            End If
            Return s
        End Function

    End Class

End Namespace
