Imports S04_BanHang

''' <summary>Every screen of the module opens on the seeded data without an error.</summary>
Public Class ScreensTests
    Public Sub New()
        UseModuleConnection()
        ClearBills("TKV3")
        SeedOpenBill("T_SCR", "TKV3", "S1", "CF01", "CF02")
    End Sub

    <Fact>
    Public Sub EachScreenOpensThroughItsParameterlessConstructor()
        Dim makers As New List(Of Func(Of Form)) From {
            Function() New S04F_HoaDonBan(), Function() New S04F_HoaDonBan03(), Function() New S04F_HoaDonBanSi(),
            Function() New S04F_ChiTietHoaDonBan(), Function() New S04F_KetChuyenCaLamViec(),
            Function() New S04F_DKL_HoaDonBanLe(), Function() New S04F_DKL_HoaDonBanSi()}
        OpenEach(makers)
    End Sub

    <Fact>
    Public Sub TheSplitScreensOpenOnAnOpenBill()
        Dim o = MdBanHang.obj
        Dim info As New DataTable, item As New DataTable, rInfo As New DataTable, rItem As New DataTable
        MdBanHang.GetData_SaleInvoice_Temp("S1", "TKV3", "v", info, item, rInfo, rItem)
        Dim makers As New List(Of Func(Of Form)) From {
            Function() New S04F_TachBan(New DataTable, o, New sg_Sercurity.sg_Sercurity(o, "admin", "v"), "TKV3", "S1", "T_SCR", "admin", "v"),
            Function() New S04F_TachBill(o, info, item, rInfo, rItem),
            Function() New S04F_TachBill02("T_SCR", "T_SCR", "TKV3", "S1", o, "admin", "v")}
        OpenEach(makers)
    End Sub

    Private Sub OpenEach(ByVal makers As List(Of Func(Of Form)))
        For Each make In makers
            Ui.Run(Sub()
                       Dim f = Open(make())
                       Assert.True(f.Visible, f.Name)
                       Assert.True(Messages.Count = 0, f.Name & ": " & String.Join(" | ", Messages))
                       f.Close()
                   End Sub)
        Next
    End Sub
End Class
