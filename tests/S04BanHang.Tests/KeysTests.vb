Imports S04_BanHang

''' <summary>The keys a cashier presses on the sales screens.</summary>
Public Class KeysTests
    ''' <summary>Code, Enter, quantity, Enter (AddDish raises the dish's key-up on the quantity box,
    ''' where the focus went) adds each dish with its own name on both sales screens.</summary>
    <Fact>
    Public Sub DishCode_Enter_Quantity_Enter_AddsTheDishWithItsName()
        UseModuleConnection()
        Dim screens As Func(Of Form)() = {Function() New S04F_HoaDonBan(), Function() New S04F_HoaDonBan03()}
        For Each make In screens
            Dim id1 = ""
            Try
                Ui.Run(Sub()
                           Dim f = Open(make())
                           AddDish(f, "CF01", 2)
                           AddDish(f, "NC01", 1)
                           NoMessages()
                           id1 = f.Controls.Find("txtID1", True)(0).Text
                           Dim lines = CType(Field(f, "dtItem"), DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("MaHang") & " " & r("TenHang") & " " & r("SoLuong"))
                           Assert.Equal({"CF01 Cà phê đen 2", "NC01 Nước cam 1"}, lines.ToArray())
                           f.Close()
                       End Sub)
            Finally
                DeleteDraft(id1)
            End Try
        Next
    End Sub
End Class
