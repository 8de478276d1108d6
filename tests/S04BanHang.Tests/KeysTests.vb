Imports S04_BanHang

''' <summary>Part 10: the keys a cashier presses on the sales screens, raised on the boxes.</summary>
Public Class KeysTests
    ''' <summary>A key as the display sends it: its key-down to one box, its key-up to the box
    ''' that has the focus by then.</summary>
    Private Sub KeyOn(ByVal box As Control, ByVal method As String, ByVal k As Keys)
        Raise(box.Controls.OfType(Of TextBox)().First(), method, New KeyEventArgs(k))
    End Sub

    ''' <summary>Code, Enter, quantity, Enter: the Enter that chooses the dish moves the focus to
    ''' the quantity box, which gets that Enter's key-up; the dish stays chosen and the quantity's
    ''' own Enter adds it, with its name, on both sales screens.</summary>
    <Fact>
    Public Sub DishCode_Enter_Quantity_Enter_AddsTheDishWithItsName()
        UseModuleConnection()
        Dim screens As Func(Of Form)() = {Function() New S04F_HoaDonBan(), Function() New S04F_HoaDonBan03()}
        For Each make In screens
            Dim id1 = ""
            Try
                Ui.Run(Sub()
                           Dim f = Open(make())
                           Dim box = Function(name As String) f.Controls.Find(name, True)(0)
                           For Each d In {({"CF01", "2"}), ({"NC01", "1"})}
                               box("txtDishID").Controls.OfType(Of TextBox)().First().Text = d(0)
                               KeyOn(box("txtDishID"), "OnKeyDown", Keys.Enter)
                               KeyOn(box("txtQty"), "OnKeyUp", Keys.Enter)
                               box("txtQty").Controls.OfType(Of TextBox)().First().Text = d(1)
                               KeyOn(box("txtQty"), "OnKeyDown", Keys.Enter)
                               KeyOn(box("txtQty"), "OnKeyUp", Keys.Enter)
                           Next
                           NoMessages()
                           id1 = box("txtID1").Text
                           Dim lines = CType(Field(f, "dtItem"), DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("MaHang") & " " & r("TenHang") & " " & r("SoLuong"))
                           Assert.Equal({"CF01 Cà phê đen 2", "NC01 Nước cam 1"}, lines.ToArray())
                           f.Close()
                       End Sub)
            Finally
                Exec("delete from S04T_HOADONBAN_ITEM_tmp where ID1 = @p0", id1)
                Exec("delete from S04T_HOADONBAN_INFO_tmp where ID1 = @p0", id1)
            End Try
        Next
    End Sub
End Class
