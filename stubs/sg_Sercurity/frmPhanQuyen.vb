' Replacement for sg_Sercurity.frmPhanQuyen, the maker's user-rights screen, written for this project
' from its caller (Form1, Button6; the original library can't be had): per login, view and change
' the rights table sys_PhanQuyen that sg_Sercurity.aaSetPermission reads (a row with ChoPhep off
' disables that control of that form for that login; no row means allowed).

Namespace sg_Sercurity

    Public Class frmPhanQuyen
        Inherits Form

        Private ReadOnly obj As New sys_ConData.sys_ConData()
        Private ReadOnly luoi As New S00_DanhMuc.LuoiDanhMuc(obj, "sys_PhanQuyen")
        Private WithEvents cboUser As New ComboBox With {.Name = "cboUser", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}

        Public Sub New()
            Text = "Phân quyền"
            Size = New Size(640, 420)
            Dim p As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
            p.Controls.Add(New Label With {.Text = "Người dùng:", .AutoSize = True, .Margin = New Padding(3, 8, 3, 0)})
            p.Controls.Add(cboUser)
            luoi.TieuDe("FormName") = "Màn hình"
            luoi.TieuDe("ControlName") = "Chức năng (tên control)"
            luoi.TieuDe("ChoPhep") = "Cho phép"
            Controls.Add(luoi)
            Controls.Add(p)
            For Each r As DataRow In obj.ExecQuery_ReturnTable("select UserID from S00T_NguoiDung union select UserName from sys_PhanQuyen order by 1").Rows
                cboUser.Items.Add(CStr(r(0)))
            Next
            luoi.Nap("UserName", "")
            If cboUser.Items.Count > 0 Then cboUser.SelectedIndex = 0
            luoi.Enabled = cboUser.Items.Count > 0
        End Sub

        ''' <summary>Shows the rights of the chosen login; new rows are that login's.</summary>
        Private Sub cboUser_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboUser.SelectedIndexChanged
            luoi.Nap("UserName", cboUser.Text)
        End Sub

    End Class

End Namespace
