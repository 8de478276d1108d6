Imports S04_BanHang

''' <summary>The invoice filter dialogs S04F_DKL_HoaDonBanLe/Si, shown as the list screens show
''' them.</summary>
Public Class DklTests
    ''' <summary>
    ''' Sets MdBanHang.obj, which the test passes to both dialogs.
    ''' </summary>
    Public Sub New()
        UseModuleConnection()
    End Sub

    ''' <summary>Shows the dialog modally, lets answer work on it, and gives back what its
    ''' aaEventFinding passed: the criteria and bFind.</summary>
    Private Shared Function Filter(ByVal f As Form, ByVal answer As Action(Of Object)) As String
        ' Stays empty if the dialog never raises aaEventFinding.
        Dim got = ""
        ' The lambda's thirteen parameters match the event. It joins them with "|", writing the
        ' dates as yyyy-MM-dd and bFind as a number.
        Dim h = Sub(tu As Date, den As Date, seri As String, hd As String, phieu As String, nvLap As String, nvKD As String, hang As String, kho As String, bFind As Integer, tel As String, tenKH As String, maKH As String)
                    got = String.Join("|", {tu.ToString("yyyy-MM-dd"), den.ToString("yyyy-MM-dd"), seri, hd, phieu, nvLap, nvKD, hang, kho, bFind, tel, tenKH, maKH})
                End Sub
        ' Each dialog class declares its own aaEventFinding, so the form is cast to its own type;
        ' the same handler fits both.
        If TypeOf f Is S04F_DKL_HoaDonBanLe Then AddHandler CType(f, S04F_DKL_HoaDonBanLe).aaEventFinding, h Else AddHandler CType(f, S04F_DKL_HoaDonBanSi).aaEventFinding, h
        ' Registered before ShowDialog, which blocks until the dialog closes, so that answer acts
        ' on the dialog while it is shown.
        OnDialog(Sub(d) answer(d))
        f.ShowDialog()
        Return got
    End Function

    <Fact>
    Public Sub TheCriteriaGoToTheListOnAccept_AndACancelSaysSo()
        Dim o = MdBanHang.obj, sec = New sg_Sercurity.sg_Sercurity(o, "admin", "v")
        ' The expected default range runs from the first day of the current month to today.
        Dim month = New Date(Now.Year, Now.Month, 1).ToString("yyyy-MM-dd"), today = Now.ToString("yyyy-MM-dd")
        Ui.Run(Sub()
                   For Each make In {Function() CType(New S04F_DKL_HoaDonBanLe(o, sec, "v"), Form), Function() CType(New S04F_DKL_HoaDonBanSi(o, sec, "v"), Form)}
                       Dim got = Filter(make(), Sub(d)
                                                    ' Finds a control by name anywhere in the dialog,
                                                    ' searching child containers too, and takes the
                                                    ' first match.
                                                    Dim c = Function(n As String) d.Controls.Find(n, True)(0)
                                                    ' Both combos start with no selection.
                                                    Assert.Equal({"", ""}, {c("cboKhoHang").aaValueCode, c("cboMaNVLap").aaValueCode})
                                                    c("txtSoSerial").aaText = "AA" : c("txtSoHoaDon").aaText = "12" : c("txtSoPhieu").aaText = "HS9"
                                                    Pick(c("cboMaNVLap"), "NV01") : Pick(c("cboMaNVKD"), "NV02") : Pick(c("cboKhoHang"), "KBH")
                                                    c("txtMaHang").aaText = "CF01" : c("txtDienThoai").aaText = "09" : c("txtTenKH").aaText = "Khách"
                                                    Pick(c("cboMaKH"), "KhachLe")
                                                    ' Ctrl+N accepts the dialog with the entered
                                                    ' criteria.
                                                    Raise(d, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.N))
                                                End Sub)
                       NoMessages()
                       ' On accept, bFind is 0 and every criterion arrives in the handler's
                       ' parameter order.
                       Assert.Equal(month & "|" & today & "|AA|12|HS9|NV01|NV02|CF01|KBH|0|09|Khách|KhachLe", got)
                       ' Escape sends the default dates with empty criteria and bFind 1.
                       got = Filter(make(), Sub(d) Raise(d, "OnKeyDown", New KeyEventArgs(Keys.Escape)))
                       Assert.Equal(month & "|" & today & "||||||||1|||", got)
                       ' Closed by its window, the dialog reports a cancel too.
                       Assert.Equal(month & "|" & today & "||||||||1|||", Filter(make(), Sub(d) d.Close()))
                   Next
                   ' Neither dialog may have shown a message across all six runs.
                   NoMessages()
               End Sub)
    End Sub
End Class
