' Adds a dish to the current table's order when it is left-double-clicked in the gDish grid,
' keeping the order's lines in dtItem. With no table selected it either picks a default table or
' stops with a message. A dish already on the order with TrangThai 0 and the same current price
' gets its quantity raised by one. Otherwise a new line is built, applying any matching per-item
' discount from dtChietKhauHangHoa. Totals are then recalculated and the order is saved as a
' temporary invoice, with a refresh when a table was auto-picked.
Option Strict Off
Imports System.Windows.Forms
Imports System.Data
Imports C1.Win.C1FlexGrid.Util
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Style
Imports C1.Win.C1FlexGrid.Editor
Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

    Private Sub gDish_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gDish.MouseDoubleClick
        Try
            Dim isNewOrder As Boolean = False 'Thêm vào để đảm bảo dữ liệu được lưu khi đang ở màn hình nhà hàng và nhấp vào 1 món mới trong bàn đó
            If e.Button = Windows.Forms.MouseButtons.Left Then
                pnlSoLuongTra.Visible = False
                ' An empty txtID1 means no table is attached yet; when ChonBanMacDinh is 1 a table
                ' is picked by ChonBanMacDinhTheoHeThong, and isNewOrder makes the screen refresh
                ' after saving.
                If txtID1.aaText = "" Then
                    If ChonBanMacDinh = 1 Then
                        isNewOrder = True
                        ChonBanMacDinhTheoHeThong()
                    Else
                        MsgBox("Bạn chưa chọn bàn, nhấp chuột vào bàn để chọn!")
                        Exit Sub
                    End If
                End If


                ' Row 0 is the header and node rows are group headings, so only a real dish row
                ' goes on.
                If gDish.Row > 0 AndAlso gDish.Rows(gDish.Row).IsNode = False Then


                    Dim sMaHang As String = gDish(gDish.Row, "MaHang")
                    Dim sTenHang As String = gDish(gDish.Row, "TenHang")
                    Dim r As DataRow
                    Dim bExist As Boolean = False
                    Dim dPrice As Double

                    ' The price depends on the area in txtMaKV and the current hour and minute, so
                    ' the same dish can price differently at different times.
                    dPrice = MdBanHang.GetPrice(sMaHang, txtMaKV.aaText, Now.Hour, Now.Minute)

                    For i As Integer = 0 To dtItem.Rows.Count - 1
                        ' Matching on price as well as code keeps lines at different prices apart:
                        ' a dish sold at 20000 that now costs 25000 gets a new line instead of a
                        ' higher quantity.
                        If dtItem.Rows(i).Item("MaHang") = sMaHang And dtItem.Rows(i).Item("TrangThai") = 0 And dPrice = dtItem.Rows(i).Item("GiaBan") Then
                            r = dtItem.Rows(i)

                            r("SoLuong") = r("SoLuong") + 1


                            ' Example: price 20000, quantity 3 and CK 10 give TienHang 60000,
                            ' TienCK 6000 and ThanhTien 54000.
                            Dim dTienHang As Double = r("GiaBan") * r("SoLuong")
                            r("TienHang") = dTienHang
                            r("TienCK") = (dTienHang * r("CK")) / 100
                            r("ThanhTien") = dTienHang - r("TienCK")

                            bExist = True
                            Exit For
                        End If
                    Next

                    If bExist = False Then
                        r = dtItem.NewRow
                        dtItem.Rows.Add(r)

                        r("ID1") = txtID1.aaText
                        r("MaHang") = sMaHang
                        r("TenHang") = sTenHang

                        r("SoLuong") = 1
                        r("GiaBan") = dPrice
                        r("GiaTruoc") = 0
                        r("GiaVon") = 0
                        r("CK") = 0
                        r("CK2") = 0
                        r("TienCK2") = 0

                        Dim dTienHang As Double = r("GiaBan") * r("SoLuong")
                        r("TienHang") = dTienHang
                        r("TienCK") = (dTienHang * r("CK")) / 100
                        r("ThanhTien") = dTienHang - r("TienCK")

                        r("MaKho") = "KBH"
                        r("GhiChu") = ""
                        r("TrangThai") = 0
                        r("Huy") = 0
                        r("KhuyenMai") = 0
                        r("STTien") = 0
                        r("STCK") = 0

                        ' The discount is applied only when exactly one row matches the code;
                        ' single quotes are doubled so the code is valid inside the filter string.
                        If (dtChietKhauHangHoa IsNot Nothing) AndAlso (dtChietKhauHangHoa.Select("MaHang = '" & sMaHang.Replace("'", "''") & "'").Length = 1) Then
                            Dim rowChietKhau As DataRow() = dtChietKhauHangHoa.Select("MaHang = '" & sMaHang.Replace("'", "''") & "'")
                            ' STCK False means CK is a percentage; True means TienCK is a fixed
                            ' amount and CK is derived from it, e.g. TienCK 5000 on one item at
                            ' 20000 gives CK 25.
                            If rowChietKhau(0).Item("STCK") = False Then
                                r("CK") = rowChietKhau(0).Item("CK")
                                r("STCK") = False
                                r("TienCK") = (IIf(IsDBNull(r("SoLuong")), 0, r("SoLuong")) * IIf(IsDBNull(r("GiaBan")), 0, r("GiaBan")) * IIf(IsDBNull(r("CK")), 0, r("CK"))) / 100
                            ElseIf rowChietKhau(0).Item("STCK") = True Then
                                r("TienCK") = rowChietKhau(0).Item("TienCK")
                                r("STCK") = True
                                If r("TienCK") <> 0 AndAlso (IIf(IsDBNull(r("SoLuong")), 0, r("SoLuong")) * IIf(IsDBNull(r("GiaBan")), 0, r("GiaBan")) <> 0) Then
                                    r("CK") = (IIf(IsDBNull(r("TienCK")), 0, r("TienCK")) * 100) / (IIf(IsDBNull(r("SoLuong")), 0, r("SoLuong")) * IIf(IsDBNull(r("GiaBan")), 0, r("GiaBan")))
                                End If
                            End If

                            ' ThanhTien is recomputed here because the discount above may have
                            ' changed TienCK.
                            r("ThanhTien") = (IIf(IsDBNull(r("SoLuong")), 0, r("SoLuong")) * IIf(IsDBNull(r("GiaBan")), 0, r("GiaBan"))) - (IIf(IsDBNull(r("TienCK")), 0, r("TienCK")))
                        End If
                    End If

                    ' Invoice totals are recalculated from the lines before saving, using the two
                    ' checkbox states.
                    TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)

                    SaveInvoiceTemp(False)
                    AfterToSave_InvoiceTemp(2)
                    If isNewOrder = True Then
                        isNewOrder = False
                        LnkRefresh_LinkClicked(Nothing, Nothing)
                    End If
                End If
            End If


        Catch ex As Exception
            ' Any error only shows a message; changes already made to dtItem are kept.
            MsgBox("Lỗi." + vbCrLf + ex.Message)
        End Try
    End Sub
End Class
