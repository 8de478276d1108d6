' Keeps each row of the gItem grid consistent while the user edits it. StartEdit refuses edits to
' price, quantity and discount cells depending on the row's TrangThai and MaHang. AfterEdit
' recomputes TienHang, TienCK or CK and ThanhTien for the edited row, then calls TinhTien with the
' two checkbox states. The per-row STCK flag records whether the discount was last entered as an
' amount (True) or a percent (False); AfterEdit both reads and sets it. A right-click also moves
' the current row to the clicked cell.
Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

    Private Sub gItem_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gItem.StartEdit
        ' An exception in any check is swallowed, leaving e.Cancel as already set.
        Try
            ' Rows at or below 0 exit early, so neither the header row nor the no-row state
            ' reaches the checks.
            If gItem.Row <= 0 Then Exit Sub
            If gItem.Cols(gItem.Col).Name.ToLower = "GiaBan".ToLower Then
                ' The price can be typed only while it is still 0 and the row's status is not 2,
                ' so a row whose price is 15000 is locked.
                If gItem(gItem.Row, "GiaBan") <> 0 Or gItem(gItem.Row, "TrangThai") = 2 Then
                    e.Cancel = True
                End If
            End If
            If gItem.Cols(gItem.Col).Name.ToLower = "SoLuong".ToLower Then
                ' The item codes are compared case-insensitively, so "tiengio" also locks the
                ' quantity.
                If gItem(gItem.Row, "TrangThai") = 2 Or gItem(gItem.Row, "TrangThai") = 1 Or gItem(gItem.Row, "MaHang").ToString.ToLower = "TienGio".ToLower Or gItem(gItem.Row, "MaHang").ToString.ToLower = "TienGio2".ToLower Then
                    e.Cancel = True
                End If
            End If
            ' Status 2 locks both discount columns as well as price and quantity.
            If gItem.Cols(gItem.Col).Name.ToLower = "CK".ToLower Then
                If gItem(gItem.Row, "TrangThai") = 2 Then
                    e.Cancel = True
                End If
            End If
            If gItem.Cols(gItem.Col).Name.ToLower = "TienCK".ToLower Then
                If gItem(gItem.Row, "TrangThai") = 2 Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub gItem_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gItem.AfterEdit
        Try
            If gItem.Row <= 0 Then Exit Sub
            If gItem.Cols(gItem.Col).Name.ToLower = "SoLuong".ToLower Or gItem.Cols(gItem.Col).Name.ToLower = "GiaBan".ToLower Then
                ' For example, SoLuong 3 and GiaBan 20000 give TienHang 60000; with STCK False and
                ' CK 10 the discount is 6000 and ThanhTien is 54000.
                Dim tientra As Double = gItem(gItem.Row, "SoLuong") * gItem(gItem.Row, "GiaBan")
                gItem(gItem.Row, "TienHang") = tientra
                Dim tienck As Double
                If gItem(gItem.Row, "STCK") = False Then
                    tienck = tientra * gItem(gItem.Row, "CK") / 100
                    gItem(gItem.Row, "TienCK") = tienck
                Else
                    ' TienCK stays as entered, so a quantity or price change rescales the percent
                    ' instead of the amount. With quantity or price 0 the percent stays as it was.
                    tienck = gItem(gItem.Row, "TienCK")
                    If tientra <> 0 Then
                        gItem(gItem.Row, "CK") = gItem(gItem.Row, "TienCK") * 100 / tientra
                    End If
                End If
                gItem(gItem.Row, "ThanhTien") = tientra - tienck
                ' Any error from TinhTien is rethrown to the outer handler, which shows it in a
                ' message box.
                Try
                    TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                Catch ex As Exception
                    Throw ex
                End Try
                Exit Sub
            End If
            If gItem.Cols(gItem.Col).Name.ToLower = "TienCK".ToLower Then
                Dim tientra As Double = gItem(gItem.Row, "SoLuong") * gItem(gItem.Row, "GiaBan")
                gItem(gItem.Row, "TienHang") = tientra
                gItem(gItem.Row, "CK") = gItem(gItem.Row, "TienCK") * 100 / tientra
                gItem(gItem.Row, "ThanhTien") = tientra - gItem(gItem.Row, "TienCK")
                ' Marking the amount as entered makes later quantity or price edits keep it fixed;
                ' TienCK 5000 on 60000 gives CK of about 8.33 and ThanhTien 55000.
                gItem(gItem.Row, "STCK") = True
                TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                Exit Sub
            End If
            If gItem.Cols(gItem.Col).Name.ToLower = "CK".ToLower Then
                Dim tientra As Double = gItem(gItem.Row, "SoLuong") * gItem(gItem.Row, "GiaBan")
                gItem(gItem.Row, "TienHang") = tientra
                gItem(gItem.Row, "TienCK") = tientra * gItem(gItem.Row, "CK") / 100
                gItem(gItem.Row, "ThanhTien") = tientra - gItem(gItem.Row, "TienCK")
                ' Marking the percent as entered makes later quantity or price edits rescale the
                ' discount amount.
                gItem(gItem.Row, "STCK") = False
                TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
            End If
        Catch ex As Exception
            MsgBox("Lỗi." + vbCrLf + ex.Message)
        End Try
    End Sub
    Private Sub gItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gItem.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim pt As C1.Win.C1FlexGrid.HitTestInfo = gItem.HitTest(e.X, e.Y)
            If pt.Type = C1.Win.C1FlexGrid.HitTestTypeEnum.Cell Then
                ' The current row moves only when the clicked row is not already selected, so a
                ' right-click inside an existing selection keeps it.
                If Not gItem.Rows(pt.Row).Selected Then
                    gItem.Row = pt.Row
                End If
            End If
        End If
    End Sub
End Class
