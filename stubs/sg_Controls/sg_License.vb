' Replacement for sg_Controls.sg_License, the maker's licence screen, written for this project from
' its caller (Form1, Button7; the original library can't be had). A plain stand-in: it takes a key and
' refuses every key; it unlocks nothing and writes no key, file or setting.

Namespace sg_Controls

    Public Class sg_License
        Inherits Form

        Private ReadOnly txtKey As New TextBox With {.Name = "txtKey", .Width = 300}

        Public Sub New()
            Text = "Bản quyền"
            Size = New Size(440, 140)
            Dim p As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .Padding = New Padding(8)}
            p.Controls.Add(New Label With {.Text = "Mã bản quyền:", .AutoSize = True, .Margin = New Padding(3, 6, 3, 0)})
            p.Controls.Add(txtKey)
            Dim btnDangKy As New Button With {.Name = "btnDangKy", .Text = "Đăng ký", .Width = 90}
            AddHandler btnDangKy.Click, AddressOf btnDangKy_Click
            Dim btnDong As New Button With {.Name = "btnDong", .Text = "Đóng", .Width = 90}
            AddHandler btnDong.Click, Sub() Close()
            p.Controls.Add(btnDangKy)
            p.Controls.Add(btnDong)
            Controls.Add(p)
        End Sub

        Private Sub btnDangKy_Click(ByVal sender As Object, ByVal e As EventArgs)
            MessageBox.Show("Mã bản quyền không hợp lệ.", "Bản quyền", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Sub

    End Class

End Namespace
