Imports System.Reflection
Imports S04_BanHang

Namespace P6
''' <summary>Part 6's helpers: floor areas of its own (P6KV with tables P6B1-P6B4 and printer
''' P6MayIn, P6KW with table P6C1) and the screens' private handlers, called as their controls'
''' events would call them.</summary>
Public Module P6Helpers
    Public ReadOnly EnterKey As New KeyEventArgs(Keys.Enter)

    Public Sub SeedP6Area()
        UseModuleConnection()
        ClearBills("P6KV")
        Exec("delete from S00T_Ban where MaKV = 'P6KV'")
        Exec("delete from S00T_KhuVuc where MaKV = 'P6KV'")
        Exec("insert into S00T_KhuVuc (MaKV, TenKV_V, TenKV_E, STTu, SuDung, MayIn) values ('P6KV', 'Khu P6', 'Area P6', 96, 1, 'P6MayIn')")
        For i = 1 To 4
            Exec("insert into S00T_Ban (MaKV, MaBan, STTu, SuDung) values ('P6KV', @p0, @p1, 1)", "P6B" & i, i)
        Next
        ClearBills("P6KW")
        Exec("delete from S00T_Ban where MaKV = 'P6KW'")
        Exec("delete from S00T_KhuVuc where MaKV = 'P6KW'")
        Exec("insert into S00T_KhuVuc (MaKV, TenKV_V, STTu, SuDung) values ('P6KW', 'Khu P6 lầu', 97, 1)")
        Exec("insert into S00T_Ban (MaKV, MaBan, STTu, SuDung) values ('P6KW', 'P6C1', 1, 1)")
    End Sub

    ''' <summary>An open bill on a P6 table with one line; the header takes the given columns.</summary>
    Public Sub SeedP6Bill(ByVal ID1 As String, ByVal MaBan As String, ByVal sets As String, ParamArray values() As Object)
        SeedOpenBill(ID1, "P6KV", MaBan, "CF01")
        If sets <> "" Then Exec("update S04T_HOADONBAN_INFO_tmp set " & sets & " where ID1 = '" & ID1 & "'", values)
    End Sub

    ''' <summary>Picks a table by its code in the quick-pick box and Enter.</summary>
    Public Sub PickTable(ByVal f As Form, ByVal MaBan As String)
        Dim box As sg_Controls.sg_AutoComplateTextBox = f.Controls.Find("txtChonBan", True)(0)
        box.aaValueCode = MaBan
        box.Focus()
        CallPrivate(f, "txtChonBan_aaKeyDown", box, EnterKey)
        CallPrivate(f, "txtChonBan_aaKeyUp", box, EnterKey)
        Pump()
    End Sub

    ''' <summary>The floor map's cell (row, col) of a P6 table.</summary>
    Public Function TableCell(ByVal f As Form, ByVal MaBan As String) As Integer()
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = f.Controls.Find("gTable", True)(0)
        For i = g.Rows.Fixed To g.Rows.Count - 1
            For j = 0 To g.Cols.Count - 1
                If Not g.Rows(i).IsNode AndAlso Convert.ToString(g(i, "MaKV")) = "P6KV" AndAlso Convert.ToString(g(i, j)) = MaBan Then Return {i, j}
            Next
        Next
        Throw New ArgumentException(MaBan & " is not on the map")
    End Function

    ''' <summary>Clicks a P6 table's cell on the floor map.</summary>
    Public Sub ClickTable(ByVal f As Form, ByVal MaBan As String)
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = f.Controls.Find("gTable", True)(0)
        Dim c = TableCell(f, MaBan)
        g.Row = c(0) : g.Col = c(1)
        CallPrivate(f, "gTable_MouseDown", g, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Pump()
    End Sub

    ''' <summary>The colour a P6 table's cell is painted on the floor map.</summary>
    Public Function TableColour(ByVal f As Form, ByVal MaBan As String) As Drawing.Color
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = f.Controls.Find("gTable", True)(0)
        Dim c = TableCell(f, MaBan)
        Return g.GetCellStyle(c(0), c(1)).BackColor
    End Function

    ''' <summary>Types a dish code and a quantity and presses Enter in the quantity box.</summary>
    Public Sub AddDish(ByVal f As Form, ByVal MaHang As String, ByVal qty As Double)
        Dim dish As sg_Controls.sg_AutoComplateTextBox = f.Controls.Find("txtDishID", True)(0)
        Dim q As sg_Controls.sg_TextBox = f.Controls.Find("txtQty", True)(0)
        dish.aaValueCode = MaHang
        dish.aaText = MaHang
        q.aaText = qty
        CallPrivate(f, "txtQty_aaKeyDown", q, EnterKey)
        CallPrivate(f, "txtQty_aaKeyUp", q, EnterKey)
        Pump()
    End Sub

End Module
End Namespace
