' Replacement for S00_DanhMuc.S00F_BangGia, the maker's price-lists screen, written for this project
' from its caller (Form1, Button14; the original library can't be had): keeps the price lists
' S00T_DMBangGia. Each list owns the price column of S00T_BangGia named by its MaBG: a new list adds
' it (after the others, as its STTu is the highest), a deleted list drops it. Below the lists, the
' prices of S00T_BangGia (a row per dish, a column per list) are edited and saved.
Imports System.Text.RegularExpressions

Namespace S00_DanhMuc

    Public Class S00F_BangGia
        Inherits Form

        Private ReadOnly obj As New sys_ConData.sys_ConData()
        Private WithEvents luoi As New LuoiDanhMuc(obj, "S00T_DMBangGia")
        Private ReadOnly gia As New LuoiDanhMuc(obj, "S00T_BangGia")

        Public Sub New()
            Text = "Bảng giá"
            Size = New Size(620, 620)
            luoi.TieuDe("STTu") = "Thứ tự"
            luoi.TieuDe("MaBG") = "Mã bảng giá"
            luoi.TieuDe("TenBG_V") = "Tên bảng giá"
            luoi.TieuDe("TenBG_E") = "Tên tiếng Anh"
            luoi.Dock = DockStyle.Top
            luoi.Height = 250
            gia.TieuDe("MaHang") = "Mã hàng"
            Controls.Add(gia)
            Controls.Add(luoi)
            luoi.Nap()
            gia.Nap()
        End Sub

        ''' <summary>A code names a column, so it must be a plain identifier (a column name can't be a
        ''' parameter), and a saved list keeps its code.</summary>
        Private Sub luoi_TruocKhiLuu(ByVal thayDoi As DataTable, ByRef huy As Boolean) Handles luoi.TruocKhiLuu
            For Each r As DataRow In thayDoi.Rows
                If r.RowState = DataRowState.Deleted Then Continue For
                Dim ma As String = Convert.ToString(r("MaBG"))
                If r.RowState = DataRowState.Added AndAlso (Not Regex.IsMatch(ma, "^[A-Za-z_][A-Za-z0-9_]{0,19}$") OrElse ma.ToLower() = "mahang") Then
                    MessageBox.Show("Mã bảng giá '" & ma & "' không hợp lệ: chỉ gồm chữ cái không dấu, chữ số và dấu _, không bắt đầu bằng chữ số.", "Bảng giá", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    huy = True
                ElseIf r.RowState = DataRowState.Modified AndAlso CStr(r("MaBG", DataRowVersion.Original)) <> ma Then
                    MessageBox.Show("Không đổi được mã của bảng giá đã lưu '" & CStr(r("MaBG", DataRowVersion.Original)) & "'.", "Bảng giá", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    huy = True
                End If
                If huy Then Exit Sub
            Next
        End Sub

        Private Sub luoi_DaLuu(ByVal thayDoi As DataTable) Handles luoi.DaLuu
            For Each r As DataRow In thayDoi.Rows
                If r.RowState = DataRowState.Added Then
                    obj.Add_NewCommand("alter table S00T_BangGia add column if not exists `" & CStr(r("MaBG")) & "` double not null default 0", sys_ConData.sys_ConData.cmdType.text)
                ElseIf r.RowState = DataRowState.Deleted Then
                    obj.Add_NewCommand("alter table S00T_BangGia drop column if exists `" & CStr(r("MaBG", DataRowVersion.Original)) & "`", sys_ConData.sys_ConData.cmdType.text)
                Else
                    Continue For
                End If
                obj.ExecCommand_NoReturn(obj.Get_NewCommand())
            Next
            gia.Nap()
        End Sub

    End Class

End Namespace
