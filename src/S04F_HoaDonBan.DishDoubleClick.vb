' Handles double-clicks and right-clicks on the dish grid of the sales invoice form. A left
' double-click on a leaf row adds that item to the invoice line table dtItem. If dtGoiMonNhanh
' lists quick-order dishes for the item, each listed dish is added with its own quantity;
' otherwise the item itself is added. Each dish is priced through GetPrice, then either merged
' into a matching open line or appended as a new line with any per-item discount from
' dtChietKhauHangHoa. After that the totals are recalculated, the temporary invoice is saved, and
' a pending quick table pick is recolored on the table grid.
Option Strict OFF
Imports System.Windows.Forms.DialogResult
Imports System.Data.SqlClient
Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

    ''' <summary>
    ''' A table must be chosen (invoice id, area and table code) before anything is added. When one
    ''' is missing, the default table is picked if ChonBanMacDinh is 1; otherwise a message is shown
    ''' and the method exits. Any exception is shown in a message box and is not raised further.
    ''' </summary>
    Private Sub gDish_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gDish.MouseDoubleClick
        Try
            Dim flag As Boolean = False
            If e.Button = MouseButtons.Left Then
                pnlSoLuongTra.Visible = False
                ' Or checks all three fields, and any one empty field counts as no table chosen.
                ' After the default pick the method goes on without checking the fields again.
                If txtID1.aaText = "" Or txtMaKV.aaText = "" Or txtMaBan.aaText = "" Then
                    If ChonBanMacDinh = 1 Then
                        flag = True
                        ChonBanMacDinhTheoHeThong()
                    Else
                        MessageBox.Show("Bạn chưa chọn bàn, nhấp chuột vào bàn để chọn.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If
                ' Row 0 is skipped and node rows act as group rows, so only item rows are added. A
                ' right-click in gDish_MouseDown can move gDish.Row before this runs.
                If gDish.Row > 0 AndAlso gDish.Rows(gDish.Row).IsNode = False Then
                    Dim MaHang As String
                    MaHang = gDish(gDish.Row, "MaHang")
                    ' Each matching quick-order row names a dish in MaMon and a quantity in
                    ' SoLuong. When there are any, they take the place of the clicked item.
                    drGoiMonNhanh = dtGoiMonNhanh.Select("MaHang = '" & MaHang & "'")
                    If drGoiMonNhanh.Length > 0 Then
                        For j As Integer = 0 To drGoiMonNhanh.Length - 1
                            ' From here MaHang holds the mapped dish code, so pricing, merging,
                            ' naming and discounts all use the dish and not the clicked item.
                            MaHang = drGoiMonNhanh(j).Item("MaMon")
                            Dim Gia As Double
                            ' The price is taken at the time in dtInfo's first row Field3 only
                            ' when ThoiDiemLayGiaBan is 0 and that field holds a valid date; every
                            ' other case uses the current clock. Example: Field3 at 18:45 with the
                            ' clock at 21:10 prices the dish at 18:45.
                            If ThoiDiemLayGiaBan = 0 Then
                                If dtInfo.Rows.Count > 0 Then
                                    If IsDate(dtInfo.Rows(0).Item("Field3")) Then
                                        Gia = GetPrice(MaHang, txtMaKV.aaText, CDate(dtInfo.Rows(0).Item("Field3")).Hour, CDate(dtInfo.Rows(0).Item("Field3")).Minute)
                                    Else
                                        Gia = GetPrice(MaHang, txtMaKV.aaText, Now.Hour, Now.Minute)
                                    End If
                                Else
                                    Gia = GetPrice(MaHang, txtMaKV.aaText, Now.Hour, Now.Minute)
                                End If
                            Else
                                Gia = GetPrice(MaHang, txtMaKV.aaText, Now.Hour, Now.Minute)
                            End If
                            ' A line is merged only when it has the same code, TrangThai 0 and the
                            ' same GiaBan. A line with another status or a different price leads
                            ' to a new line instead.
                            Dim dr As DataRow() = dtItem.Select("MaHang = '" & MaHang & "' and TrangThai = 0 and GiaBan = " & Gia.ToString & " ")
                            If dr.Length > 0 Then
                                RowItem = dtItem.Rows.IndexOf(dr(0))
                                ' A merge always adds 1, even for a combo dish whose new line
                                ' would take the combo quantity. Example: a dish added with
                                ' quantity 2 goes to 3 on the next double-click, not 4.
                                dtItem.Rows(RowItem).Item("SoLuong") += 1
                                Dim TienHang As Double = dtItem.Rows(RowItem).Item("GiaBan") * dtItem.Rows(RowItem).Item("SoLuong")
                                dtItem.Rows(RowItem).Item("TienHang") = TienHang
                                ' When STCK is False the discount is a percentage, so TienCK is
                                ' recomputed from CK. When it is True the amount TienCK is kept
                                ' and CK is derived again. Example: GiaBan 50,000 and SoLuong 3
                                ' give TienHang 150,000; a fixed TienCK of 10,000 gives CK 6.67
                                ' and ThanhTien 140,000.
                                If dtItem.Rows(RowItem).Item("STCK") = False Then
                                    dtItem.Rows(RowItem).Item("TienCK") = TienHang * dtItem.Rows(RowItem).Item("CK") / 100 'Tien chiet khau
                                Else
                                    dtItem.Rows(RowItem).Item("CK") = dtItem.Rows(RowItem).Item("TienCK") * 100 / TienHang 'Phan tram chiet KH
                                End If
                                dtItem.Rows(RowItem).Item("ThanhTien") = TienHang - dtItem.Rows(RowItem).Item("TienCK") 'Thanh tien 
                            Else
                                ' The row joins dtItem before its fields are set, so every
                                ' assignment below edits a row that is already in the table.
                                drItem = dtItem.NewRow
                                dtItem.Rows.Add(drItem)
                                drItem.Item("ID1") = txtID1.aaText 'ma phieu
                                drItem.Item("MaHang") = MaHang
                                Dim drMon As DataRow() = dtNhomHangHangHoa.Select("MaHang = '" & MaHang & "'")
                                ' The name comes from dtNhomHangHangHoa for the dish code. It
                                ' falls back to the clicked grid row's name when the dish is not
                                ' found there.
                                drItem.Item("TenHang") = If(drMon.Length > 0, drMon(0)("TenHang"), gDish(gDish.Row, "TenHang")) 'ten hang
                                ' A new combo line starts at the combo quantity, while the
                                ' non-combo branch starts at 1.
                                drItem.Item("SoLuong") = drGoiMonNhanh(j).Item("SoLuong") 'so luong
                                drItem.Item("GiaBan") = Gia 'don gia ban = gia hang hoa
                                drItem.Item("GiaTruoc") = 0
                                drItem.Item("GiaVon") = 0 'gia von
                                drItem.Item("CK") = 0 'chiet khau
                                drItem.Item("CK2") = 0 'chiet khau 2
                                drItem.Item("TienCK2") = 0
                                Dim TienHang As Double = drItem.Item("GiaBan") * drItem.Item("SoLuong") 'Tinh tien hang
                                drItem.Item("TienHang") = TienHang
                                ' With CK still 0 at this point, TienCK is 0 and ThanhTien equals
                                ' TienHang until an item discount is applied below.
                                drItem.Item("TienCK") = TienHang * drItem.Item("CK") / 100 'Tinh tien chiet khau
                                drItem.Item("ThanhTien") = TienHang - drItem.Item("TienCK") 'Thanh tien

                                ' Each new line gets warehouse "KBH", normal status, no cancel
                                ' flag, no promotion and percentage-type discount.
                                drItem.Item("MaKho") = "KBH"
                                drItem.Item("GhiChu") = ""
                                drItem.Item("TrangThai") = 0 '0:Binh thuong; 1:In bao bep: 2: Huy
                                drItem.Item("Huy") = 0
                                drItem.Item("KhuyenMai") = 0
                                drItem.Item("STTien") = 0
                                drItem.Item("STCK") = 0
                                ' An item discount applies only when exactly one
                                ' dtChietKhauHangHoa row matches. With zero or several matches the
                                ' zero discount set above stays.
                                If dtChietKhauHangHoa IsNot Nothing Then
                                    Dim mDK As String = "MaHang = '" & drItem.Item("MaHang") & "'"
                                    Dim drCKHangHoa As DataRow() = dtChietKhauHangHoa.Select(mDK)
                                    If drCKHangHoa.Length = 1 Then
                                        Dim dr1 As DataRow() = dtChietKhauHangHoa.Select("MaHang = '" & drItem.Item("MaHang") & "'")
                                        If dr1(0).Item("STCK") = False Then
                                            drItem.Item("CK") = dr1(0).Item("CK")
                                            drItem.Item("STCK") = False
                                            ' TienCK = SoLuong × GiaBan × CK / 100, with DBNull
                                            ' read as 0. Example: 3 × 20,000 at CK 5 gives 3,000.
                                            drItem.Item("TienCK") = ((IIf(IsDBNull(drItem.Item("SoLuong")), 0, drItem.Item("SoLuong")) * IIf(IsDBNull(drItem.Item("GiaBan")), 0, drItem.Item("GiaBan"))) * IIf(IsDBNull(drItem.Item("CK")), 0, drItem.Item("CK"))) / 100
                                        ElseIf dr1(0).Item("STCK") = True Then
                                            drItem.Item("TienCK") = dr1(0).Item("TienCK")
                                            drItem.Item("STCK") = True
                                            ' CK is derived from the fixed amount only when both
                                            ' the amount and SoLuong × GiaBan are nonzero, which
                                            ' avoids dividing by zero. Otherwise CK stays 0.
                                            If drItem.Item("TienCK") <> 0 Then
                                                If (IIf(IsDBNull(drItem.Item("SoLuong")), 0, drItem.Item("SoLuong")) * IIf(IsDBNull(drItem.Item("GiaBan")), 0, drItem.Item("GiaBan"))) <> 0 Then
                                                    drItem.Item("CK") = (IIf(IsDBNull(drItem.Item("TienCK")), 0, drItem.Item("TienCK")) * 100) / (IIf(IsDBNull(drItem.Item("SoLuong")), 0, drItem.Item("SoLuong")) * IIf(IsDBNull(drItem.Item("GiaBan")), 0, drItem.Item("GiaBan")))
                                                End If
                                            End If
                                        End If

                                        ' ThanhTien is rewritten after the discount rule and
                                        ' replaces the value set before it. TienHang is left as is
                                        ' because quantity and price did not change.
                                        drItem.Item("ThanhTien") = (IIf(IsDBNull(drItem.Item("SoLuong")), 0, drItem.Item("SoLuong")) * IIf(IsDBNull(drItem.Item("GiaBan")), 0, drItem.Item("GiaBan"))) - IIf(IsDBNull(drItem.Item("TienCK")), 0, drItem.Item("TienCK"))
                                    End If
                                End If
                            End If
                        Next
                    Else
                        ' For an item with no quick-order dishes, the same pricing, merge and
                        ' discount steps run on the clicked item itself.
                        Dim Gia As Double
                        If ThoiDiemLayGiaBan = 0 Then
                            If dtInfo.Rows.Count > 0 Then
                                If IsDate(dtInfo.Rows(0).Item("Field3")) Then
                                    Gia = GetPrice(MaHang, txtMaKV.aaText, CDate(dtInfo.Rows(0).Item("Field3")).Hour, CDate(dtInfo.Rows(0).Item("Field3")).Minute)
                                Else
                                    Gia = GetPrice(MaHang, txtMaKV.aaText, Now.Hour, Now.Minute)
                                End If
                            Else
                                Gia = GetPrice(MaHang, txtMaKV.aaText, Now.Hour, Now.Minute)
                            End If
                        Else
                            Gia = GetPrice(MaHang, txtMaKV.aaText, Now.Hour, Now.Minute)
                        End If
                        Dim dr As DataRow() = dtItem.Select("MaHang = '" & MaHang & "' and TrangThai = 0 and GiaBan = " & Gia.ToString & " ")
                        If dr.Length > 0 Then
                            RowItem = dtItem.Rows.IndexOf(dr(0))
                            dtItem.Rows(RowItem).Item("SoLuong") += 1
                            Dim TienHang As Double = dtItem.Rows(RowItem).Item("GiaBan") * dtItem.Rows(RowItem).Item("SoLuong")
                            dtItem.Rows(RowItem).Item("TienHang") = TienHang
                            If dtItem.Rows(RowItem).Item("STCK") = False Then
                                dtItem.Rows(RowItem).Item("TienCK") = TienHang * dtItem.Rows(RowItem).Item("CK") / 100 'Tien chiet khau
                            Else
                                dtItem.Rows(RowItem).Item("CK") = dtItem.Rows(RowItem).Item("TienCK") * 100 / TienHang 'Phan tram chiet KH
                            End If
                            dtItem.Rows(RowItem).Item("ThanhTien") = TienHang - dtItem.Rows(RowItem).Item("TienCK") 'Thanh tien 
                        Else
                            drItem = dtItem.NewRow
                            dtItem.Rows.Add(drItem)
                            drItem.Item("ID1") = txtID1.aaText 'ma phieu
                            drItem.Item("MaHang") = MaHang
                            ' No name lookup here; the name comes straight from the clicked grid
                            ' row.
                            drItem.Item("TenHang") = gDish(gDish.Row, "TenHang") 'ten hang
                            drItem.Item("SoLuong") = 1 'so luong
                            drItem.Item("GiaBan") = Gia 'don gia ban = gia hang hoa
                            drItem.Item("GiaTruoc") = 0
                            drItem.Item("GiaVon") = 0 'gia von
                            drItem.Item("CK") = 0 'chiet khau
                            drItem.Item("CK2") = 0 'chiet khau 2
                            drItem.Item("TienCK2") = 0
                            Dim TienHang As Double = drItem.Item("GiaBan") * drItem.Item("SoLuong") 'Tinh tien hang
                            drItem.Item("TienHang") = TienHang
                            drItem.Item("TienCK") = TienHang * drItem.Item("CK") / 100 'Tinh tien chiet khau
                            drItem.Item("ThanhTien") = TienHang - drItem.Item("TienCK") 'Thanh tien

                            drItem.Item("MaKho") = "KBH"
                            drItem.Item("GhiChu") = ""
                            drItem.Item("TrangThai") = 0 '0:Binh thuong; 1:In bao bep: 2: Huy
                            drItem.Item("Huy") = 0
                            drItem.Item("KhuyenMai") = 0
                            drItem.Item("STTien") = 0
                            drItem.Item("STCK") = 0
                            If dtChietKhauHangHoa IsNot Nothing Then
                                Dim mDK As String = "MaHang = '" & drItem.Item("MaHang") & "'"
                                Dim drCKHangHoa As DataRow() = dtChietKhauHangHoa.Select(mDK)
                                If drCKHangHoa.Length = 1 Then
                                    Dim dr1 As DataRow() = dtChietKhauHangHoa.Select("MaHang = '" & drItem.Item("MaHang") & "'")
                                    If dr1(0).Item("STCK") = False Then
                                        drItem.Item("CK") = dr1(0).Item("CK")
                                        drItem.Item("STCK") = False
                                        drItem.Item("TienCK") = ((IIf(IsDBNull(drItem.Item("SoLuong")), 0, drItem.Item("SoLuong")) * IIf(IsDBNull(drItem.Item("GiaBan")), 0, drItem.Item("GiaBan"))) * IIf(IsDBNull(drItem.Item("CK")), 0, drItem.Item("CK"))) / 100
                                    ElseIf dr1(0).Item("STCK") = True Then
                                        drItem.Item("TienCK") = dr1(0).Item("TienCK")
                                        drItem.Item("STCK") = True
                                        If drItem.Item("TienCK") <> 0 Then
                                            If (IIf(IsDBNull(drItem.Item("SoLuong")), 0, drItem.Item("SoLuong")) * IIf(IsDBNull(drItem.Item("GiaBan")), 0, drItem.Item("GiaBan"))) <> 0 Then
                                                drItem.Item("CK") = (IIf(IsDBNull(drItem.Item("TienCK")), 0, drItem.Item("TienCK")) * 100) / (IIf(IsDBNull(drItem.Item("SoLuong")), 0, drItem.Item("SoLuong")) * IIf(IsDBNull(drItem.Item("GiaBan")), 0, drItem.Item("GiaBan")))
                                            End If
                                        End If
                                    End If

                                    drItem.Item("ThanhTien") = (IIf(IsDBNull(drItem.Item("SoLuong")), 0, drItem.Item("SoLuong")) * IIf(IsDBNull(drItem.Item("GiaBan")), 0, drItem.Item("GiaBan"))) - IIf(IsDBNull(drItem.Item("TienCK")), 0, drItem.Item("TienCK"))
                                End If
                            End If
                        End If
                    End If
                    ' Totals are recalculated with the two checkbox options before both
                    ' temporary-invoice save calls run, and this happens after every add, whether
                    ' merged or new.
                    TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                    Call LuuHoaDon_Tmp(False)
                    Call LuuHoaDon_Tmp_AfterSave(False)
                    ' The table cell is recolored with the current status, and the flag is cleared
                    ' so the recoloring happens only once per quick pick.
                    If flagChonBanNhanh Then
                        ToMau01BanTrenLuoi(txtMaKV.aaText, txtMaBan.aaText, CInt(txtTrangThai.aaText))
                        flagChonBanNhanh = False
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure in the steps above, including conversions of late-bound field values,
            ' ends here as a message. Lines already added to dtItem are not removed.
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Only a right-click on a data cell changes anything; headers and empty grid area are ignored.
    ''' </summary>
    Private Sub gDish_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gDish.MouseDown
        If e.Button = MouseButtons.Right Then
            With gDish.HitTest(e.X, e.Y)
                If .Type = C1.Win.C1FlexGrid.HitTestTypeEnum.Cell Then
                    ' The current row moves only when the clicked row is not already selected, so
                    ' an existing selection is kept.
                    If Not gDish.Rows(.Row).Selected Then
                        gDish.Row = .Row
                    End If
                End If
            End With
        End If
    End Sub

End Class
