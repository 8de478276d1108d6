' Keeps each sales line in grid g consistent. New rows get a default warehouse and zeroed amounts.
' Edits to quantity, price or discount fields recompute the line's discount amounts and net
' amount. Ticking the promotion cell zeroes or restores the price. The STCK and STTien flags
' record when the discount amount or net amount was typed by hand instead of derived. Each amount
' change ends in TinhTongTien so the document totals follow the line.
Imports sys_Utility

Imports sys_ConData
Imports sys_COUNTER.DataCounter

Partial Public Class S04F_HoaDonBanSi
    Inherits sys_InheritsForm.Template_4


    ''' <summary>
    ''' Seeds a new row with numeric zeros and false override flags so the formulas in g_AfterEdit
    ''' have values to work from. The warehouse comes from the first row of dtKhoMacDinh only when
    ''' that table has rows. Any exception here is swallowed silently.
    ''' </summary>
    Private Sub g_AfterAddRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles g.AfterAddRow
        Try
            If dtKhoMacDinh.Rows.Count > 0 Then
                g.Item(e.Row, "MaKho") = dtKhoMacDinh.Rows(0).Item("Code")
                g.Item(e.Row, "TenKho") = dtKhoMacDinh.Rows(0).Item("Name")
            End If
            g.Item(e.Row, "SoLuong") = 0
            g.Item(e.Row, "KhuyenMai") = False
            g.Item(e.Row, "STTien") = False
            g.Item(e.Row, "STCK") = False
            g.Item(e.Row, "CK") = 0
            g.Item(e.Row, "TienCK") = 0
            g.Item(e.Row, "TienCK2") = 0
            g.Item(e.Row, "ThanhTien") = 0
            ' Ties the line to the value currently in txtID1.
            g.Item(e.Row, "ID1") = txtID1.aaText
            g.Item(e.Row, "Huy") = 0
        Catch ex As Exception
        End Try
    End Sub

    Private Sub g_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles g.AfterEdit
        Try
            If g.Cols(e.Col).Name.ToLower = "SoLuong".ToLower Or _
                g.Cols(e.Col).Name.ToLower = "GiaBan".ToLower Or _
                g.Cols(e.Col).Name.ToLower = "CK".ToLower Or _
                g.Cols(e.Col).Name.ToLower = "CK2".ToLower Or _
                g.Cols(e.Col).Name.ToLower = "TienCK".ToLower Then

                'tu dong check
                If g.Cols(e.Col).Name.ToLower <> "CK".ToLower And g.Cols(e.Col).Name.ToLower <> "TienCK".ToLower Then
                    ' Quantity, price or CK2 edits recompute TienCK from the percentage even if it
                    ' was typed by hand, e.g. 10 × 5000 × 5 / 100 = 2500.
                    g.Item(g.Row, "TienCK") = (IIf(IsDBNull(g.Item(g.Row, "SoLuong")), 0, g.Item(g.Row, "SoLuong")) * IIf(IsDBNull(g.Item(g.Row, "GiaBan")), 0, g.Item(g.Row, "GiaBan"))) * (IIf(IsDBNull(g.Item(g.Row, "CK")), 0, g.Item(g.Row, "CK"))) / 100
                End If

                If g.Cols(e.Col).Name.ToLower = "CK".ToLower Then
                    ' A hand-typed TienCK (STCK true) survives a CK change. The comparison below
                    ' then re-derives the flag, so it clears only if the kept amount happens to
                    ' match the new percentage.
                    If g.Item(g.Row, "STCK") = False Then
                        g.Item(g.Row, "TienCK") = (IIf(IsDBNull(g.Item(g.Row, "SoLuong")), 0, g.Item(g.Row, "SoLuong")) * IIf(IsDBNull(g.Item(g.Row, "GiaBan")), 0, g.Item(g.Row, "GiaBan"))) * (IIf(IsDBNull(g.Item(g.Row, "CK")), 0, g.Item(g.Row, "CK"))) / 100
                    End If
                    If g.Item(g.Row, "TienCK") = (IIf(IsDBNull(g.Item(g.Row, "SoLuong")), 0, g.Item(g.Row, "SoLuong")) * IIf(IsDBNull(g.Item(g.Row, "GiaBan")), 0, g.Item(g.Row, "GiaBan"))) * (IIf(IsDBNull(g.Item(g.Row, "CK")), 0, g.Item(g.Row, "CK"))) / 100 Then
                        g.Item(g.Row, "STCK") = False
                    Else
                        g.Item(g.Row, "STCK") = True
                    End If
                End If
                If g.Cols(e.Col).Name.ToLower = "TienCK".ToLower Then
                    ' Back-computes the percentage from the amount, skipped when either is zero so
                    ' nothing is divided by zero: TienCK 3000 on a gross of 50000 gives CK 6.
                    If g.Item(g.Row, "TienCK") <> 0 AndAlso (IIf(IsDBNull(g.Item(g.Row, "SoLuong")), 0, g.Item(g.Row, "SoLuong")) * IIf(IsDBNull(g.Item(g.Row, "GiaBan")), 0, g.Item(g.Row, "GiaBan"))) <> 0 Then
                        g.Item(g.Row, "CK") = (IIf(IsDBNull(g.Item(g.Row, "TienCK")), 0, g.Item(g.Row, "TienCK"))) * 100 / (IIf(IsDBNull(g.Item(g.Row, "SoLuong")), 0, g.Item(g.Row, "SoLuong")) * IIf(IsDBNull(g.Item(g.Row, "GiaBan")), 0, g.Item(g.Row, "GiaBan")))
                    End If
                    ' STCK ends up true only when the back-computed CK does not reproduce TienCK
                    ' exactly.
                    If g.Item(g.Row, "TienCK") = (IIf(IsDBNull(g.Item(g.Row, "SoLuong")), 0, g.Item(g.Row, "SoLuong")) * IIf(IsDBNull(g.Item(g.Row, "GiaBan")), 0, g.Item(g.Row, "GiaBan"))) * (IIf(IsDBNull(g.Item(g.Row, "CK")), 0, g.Item(g.Row, "CK"))) / 100 Then
                        g.Item(g.Row, "STCK") = False
                    Else
                        g.Item(g.Row, "STCK") = True
                    End If
                End If

                ' CK2 applies to what is left after the first discount: (50000 − 2500) × 2 / 100 =
                ' 950.
                g.Item(g.Row, "TienCK2") = (((IIf(IsDBNull(g.Item(g.Row, "SoLuong")), 0, g.Item(g.Row, "SoLuong")) * IIf(IsDBNull(g.Item(g.Row, "GiaBan")), 0, g.Item(g.Row, "GiaBan"))) - g.Item(g.Row, "TienCK")) * (IIf(IsDBNull(g.Item(g.Row, "CK2")), 0, g.Item(g.Row, "CK2")))) / 100
                ' A hand-set ThanhTien (STTien true) is left alone; otherwise it is 50000 − 2500 −
                ' 950 = 46550.
                If g.Item(g.Row, "STTien") = False Then
                    g.Item(g.Row, "ThanhTien") = ((IIf(IsDBNull(g.Item(g.Row, "SoLuong")), 0, g.Item(g.Row, "SoLuong")) * IIf(IsDBNull(g.Item(g.Row, "GiaBan")), 0, g.Item(g.Row, "GiaBan"))) - IIf(IsDBNull(g.Item(g.Row, "TienCK")), 0, g.Item(g.Row, "TienCK"))) - IIf(IsDBNull(g.Item(g.Row, "TienCK2")), 0, g.Item(g.Row, "TienCK2"))
                End If
                If g.Cols(e.Col).Name.ToLower = "GiaBan".ToLower Then
                    ' GiaTruoc keeps the last typed price so g_Click can restore it when the
                    ' promotion box is cleared.
                    g.Item(e.Row, "GiaTruoc") = g.Item(e.Row, "GiaBan")
                End If

                'gan hot 14/01/2015
                Call TinhTongTien()
                Exit Sub
            End If

            If g.Cols(e.Col).Name.ToLower = "ThanhTien".ToLower Then
                ' A net amount that differs from the derived formula is flagged as a manual
                ' override, so the recalculation above stops overwriting it. Typing back the
                ' derived value clears the flag.
                If g.Item(g.Row, "ThanhTien") <> ((IIf(IsDBNull(g.Item(g.Row, "SoLuong")), 0, g.Item(g.Row, "SoLuong")) * IIf(IsDBNull(g.Item(g.Row, "GiaBan")), 0, g.Item(g.Row, "GiaBan"))) - IIf(IsDBNull(g.Item(g.Row, "TienCK")), 0, g.Item(g.Row, "TienCK"))) - IIf(IsDBNull(g.Item(g.Row, "TienCK2")), 0, g.Item(g.Row, "TienCK2")) Then
                    g.Item(g.Row, "STTien") = True
                    'gan hot 14/01/2015
                    Call TinhTongTien()
                Else
                    g.Item(g.Row, "STTien") = False
                    Call TinhTongTien()
                End If

            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbNewLine & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub g_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles g.Click
        Try
            If g.Cols(g.Col).Name.ToLower = "KhuyenMai".ToLower Then
                ' A promotion line is given away: its price is saved to GiaTruoc and set to zero.
                ' Clearing the box restores the saved price.
                If g.Item(g.Row, "KhuyenMai") = True Then
                    g.Item(g.Row, "GiaTruoc") = g.Item(g.Row, "GiaBan")
                    g.Item(g.Row, "GiaBan") = 0
                ElseIf g.Item(g.Row, "KhuyenMai") = False Then
                    g.Item(g.Row, "GiaBan") = g.Item(g.Row, "GiaTruoc")
                End If
                ' The line's amounts and the totals follow the new price, as after a quantity edit.
                g_AfterEdit(g, New C1.Win.C1FlexGrid.RowColEventArgs(g.Row, g.Cols("SoLuong").Index))
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbNewLine & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
