' Serves as a launcher window in which each button handler creates a new instance of another
' screen and shows it, while two buttons only display a message. The Load handler sets
' MdBanHang.strUser before any handler can run. The imported sys_COUNTER namespace lets fCounter
' be named without qualification.
Imports sys_COUNTER
Public Class Form1
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Each click builds a fresh instance, and Show is modeless, so repeated clicks open
        ' several independent windows and this handler keeps no reference to them.
        Dim Ofrm As New S04F_HoaDonBan
        Ofrm.Show()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim Ofrm As New S04F_BK_HoaDonBanLe
        Ofrm.Show()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Ofrm As New S04F_HoaDonBanSi
        Ofrm.Show()

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim Ofrm As New S04F_BK_HoaDonBanSi
        Ofrm.Show()

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim arr As Array
        Dim ss As String = ""
        arr = Me.TextBox1.Text.Split("\"c)


        ' Shows the last element of the text split on backslashes: "C:\a\b.txt" splits into three
        ' parts and index 2 gives "b.txt", text without a backslash is shown whole, and a trailing
        ' backslash gives an empty message.
        MessageBox.Show(Me.TextBox1.Text.Split("\"c)(Me.TextBox1.Text.Split("\"c).Length - 1))

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim obj As New sg_Sercurity.frmPhanQuyen
        obj.Show()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim obj As New sg_Controls.sg_License
        obj.Show()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim Ofrm As New S04F_HoaDonBan03
        Ofrm.Show()

    End Sub


    ''' <summary>
    ''' Load fires before the form is displayed, so the user value is in place before any button can
    ''' open a screen.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The session user that the parameterless screens assume (the sales screens' own
        ' parameterless constructors set the same).
        MdBanHang.strUser = "admin"
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' The sender here is Button9 itself, so its WinForms ToString shows the control's type
        ' name followed by its Text.
        MessageBox.Show(sender.ToString)
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim Ofrm As New HeThong.ThanhLyDL
        Ofrm.Show()
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Dim Ofrm As New fCounter
        Ofrm.Show()
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' These screens are referenced through their S00_DanhMuc namespace because it is not
        ' imported.
        Dim Ofrm As New S00_DanhMuc.S00F_KhuVuc
        Ofrm.Show()
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Dim Ofrm As New S00_DanhMuc.S00F_Ban
        Ofrm.Show()
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim Ofrm As New S00_DanhMuc.S00F_BangGia
        Ofrm.Show()
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim Ofrm As New S00_DanhMuc.S00F_LienKetBG
        Ofrm.Show()
    End Sub
End Class
