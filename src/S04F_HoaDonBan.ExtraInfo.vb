' Both save links hide the expanded panel and, when an ID is entered, recalculate the totals and
' save.
Imports sys_ConData.Data

Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

    '*** Lấy thông tin
    '*** Lưu thông tin món hàng

    Private Sub lnkLuuThongTin_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLuuThongTin.LinkClicked, LnkLuuThongTin2.LinkClicked
        Me.pnlMoRong.Visible = False

        ' The panel stays hidden even when this early exit skips saving.
        If txtID1.aaText = "" Then Exit Sub

        ' Saving needs info rows plus either item rows or the hourly-billing box checked.
        If (dtInfo.Rows.Count > 0 And dtItem.Rows.Count > 0) Or _
            (dtInfo.Rows.Count > 0 And chkTinhGio.Checked = True) Then
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(False)
        End If
    End Sub

End Class
