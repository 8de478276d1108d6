' Handles time-based charges on a sales invoice form and lets several floating panels be dragged
' with the mouse. The time link computes an exit time from now plus extra minutes and asks
' TinhTienGio for charge rows. It replaces the "TienGio" rows in dtItem with them, applies any
' matching item discount from dtChietKhauHangHoa, then totals, recalculates and saves the
' temporary invoice. The delete link removes those rows and reruns the same recalculate-and-save
' steps. All drag handlers share kt, pnl_x and pnl_y, and WritePosition stores seven panel
' locations in fixed rows of dtPosition and writes them to Position.xml.
Imports System.Runtime.InteropServices
Imports sys_ExportExcel.ExportToExcel
Imports C1.Win.C1FlexGrid
Imports sys_Utility.Utility

Imports sys_COUNTER.Counter
Imports sys_InheritsForm.Template_4
Imports sg_Controls
Imports S00_DanhMuc

Imports System.Data.SqlClient
Imports sys_ConData.MyData

Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

#Region "Kéo thả menu"
    ' ----------------------------------------------------
    ''' <summary>
    ''' Rebuilds the time-charge lines with an exit time of now plus the extra minutes in txtField2,
    ''' then recalculates and saves the temporary invoice. It does nothing unless time charging is
    ''' ticked and an invoice ID is present.
    ''' </summary>
    Private Sub LnkTinhGio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkTinhGio.Click
        Try
            If chkTinhGio.Checked = False Then Return
            If txtID1.aaText = "" Then
                Exit Sub
            End If
            Dim dt As New DataTable
            ' CDbl and CInt on non-numeric text throw, and the outer Catch reports this as an
            ' error message.
            If CDbl(txtField2.aaText) < 0 Then
                MessageBox.Show("Phút thêm không được < 0.", "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim Gio As Integer, Phut As Integer, Ngay As Date
            LayThoiDiemVao(txtID1.aaText, Ngay, Gio, Phut)
            dtpNgayRa.aaValue = Now
            txtGioRa.aaText = Now.Hour
            ' The carries are computed before each value is reduced. At 23:50 with 75 extra
            ' minutes: minutes = 125, hours = 23 + 125\60 = 25, date moves 25\24 = 1 day, hours =
            ' 25 Mod 24 = 1, minutes = 125 Mod 60 = 5, giving 01:05 the next day. Reducing minutes
            ' first would lose the hour carry.
            txtPhutRa.aaText = Now.Minute + CInt(txtField2.aaText)
            txtGioRa.aaText = CInt(txtGioRa.aaText) + CInt(txtPhutRa.aaText) \ 60
            dtpNgayRa.aaValue = dtpNgayRa.aaValue.AddDays(txtGioRa.aaText \ 24)
            txtGioRa.aaText = CInt(txtGioRa.aaText) Mod 24
            txtPhutRa.aaText = CInt(txtPhutRa.aaText) Mod 60
            ' Entry time comes from the dtpNgayVao1/txtGioVao1/txtPhutVao1 set, which the
            ' Validated handlers below fill. Exit time is the one just computed. The returned
            ' table supplies TenGio, SoGio, DonGia, SoTien, GhiChu and MaMon for each charge line.
            dt = TinhTienGio(txtMaKV.aaText, LayMaTinhGio, dtpNgayVao1.aaValue, txtGioVao1.aaText, txtPhutVao1.aaText, dtpNgayRa.aaValue, txtGioRa.aaText, txtPhutRa.aaText)

            ' ----------------------------------------------
            ' Chuyển từ table trong CSDL vào table trên Form
            ' ----------------------------------------------

            ' Xóa tiền giờ nếu có
            Dim drX As DataRow() = dtItem.Select("MaHang = 'TienGio'")
            Dim i As Integer
            ' Xóa tiền giờ lần 1 - Phục vụ tính toán chiết khấu hàng hóa
            For i = 0 To drX.Length - 1
                ' Each row is looked up by index and deleted, so old time lines are gone before
                ' new ones are added. Otherwise repeated clicks would stack duplicate charges.
                RowItem = dtItem.Rows.IndexOf(drX(i))
                dtItem.Rows(RowItem).Delete()
            Next
            Dim sumSoLuong As Double, sumThanhTien As Double
            sumThanhTien = 0 : sumSoLuong = 0
            If dt.Rows.Count > 0 Then
                For Each dr As DataRow In dt.Rows
                    ' Each charge row becomes an item with quantity = hours and ThanhTien =
                    ' SoTien, and all discounts start at zero. Warehouse is fixed to "KBH" and the
                    ' item is tied to the current area and table.
                    drItem = dtItem.NewRow
                    drItem("MaHang") = "TienGio"
                    drItem("TenHang") = dr("TenGio")
                    drItem("SoLuong") = dr("SoGio")
                    drItem("GiaBan") = dr("DonGia")
                    drItem("CK") = 0
                    drItem("TienCK") = 0
                    drItem("TienHang") = dr("SoTien")
                    drItem("ThanhTien") = dr("SoTien")
                    drItem("GhiChu") = dr("GhiChu")
                    drItem("TrangThai") = 0
                    drItem("ID") = 0
                    drItem("ID1") = txtID1.aaText
                    drItem("Huy") = 0
                    drItem("GiaTruoc") = 0
                    drItem("GiaVon") = 0
                    drItem("KhuyenMai") = 0

                    drItem("CK2") = 0
                    drItem("TienCK2") = 0

                    drItem("MaKho") = "KBH"
                    drItem("STTien") = 0
                    drItem("STCK") = 0
                    drItem("KhuVuc") = txtMaKV.aaText
                    drItem("Ban") = txtMaBan.aaText

                    drItem("NgayVao") = dtpNgayVao1.aaValue
                    drItem("GioVao") = txtGioVao1.aaText
                    drItem("PhutVao") = txtPhutVao1.aaText

                    ' These exit fields store the current clock, not the exit time with the extra
                    ' minutes that was passed to TinhTienGio.
                    drItem("NgayRa") = Now
                    drItem("GioRa") = Now.Hour
                    drItem("PhutRa") = Now.Minute

                    dtItem.Rows.Add(drItem)
                    ' These sums take ThanhTien before the discount below can change it.
                    sumThanhTien += drItem("ThanhTien")
                    sumSoLuong += drItem("SoLuong")
                    If Not dtChietKhauHangHoa Is Nothing Then
                        Dim dr1() As DataRow
                        dr1 = dtChietKhauHangHoa.Select("MaHang = '" & dr("MaMon") & "'")
                        ' A discount is applied only when exactly one discount row matches the
                        ' charge's MaMon. With no match or several matches, the line keeps SoTien
                        ' as its total.
                        If dr1.Length = 1 Then
                            dr1 = dtChietKhauHangHoa.Select("MaHang = '" & dr("MaMon") & "'")
                            ' Percentage mode: TienCK = SoLuong × GiaBan × CK / 100. For example,
                            ' 2 hours × 50000 at CK 10 gives 10000. DBNull values count as 0.
                            If dr1(0)("STCK") = False Then
                                drItem("CK") = dr1(0)("CK")
                                drItem("STCK") = False
                                drItem("TienCK") = ((IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan"))) * (IIf(IsDBNull(drItem("CK")), 0, drItem("CK")))) / 100
                            ElseIf dr1(0)("STCK") = True Then
                                ' Fixed-amount mode: the percentage is derived back from the
                                ' amount. For example, 10000 off 2 × 50000 gives CK 10. It is
                                ' skipped when the amount or the base is zero, which avoids
                                ' division by zero.
                                drItem("TienCK") = dr1(0)("TienCK")
                                drItem("STCK") = True
                                If drItem("TienCK") <> 0 Then
                                    If (IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan"))) <> 0 Then
                                        drItem("CK") = ((IIf(IsDBNull(drItem("TienCK")), 0, drItem("TienCK")) * 100) / (IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan"))))
                                    End If
                                End If
                            End If
                            ' The total is recomputed from quantity × price minus discount,
                            ' replacing SoTien. In the example, 100000 − 10000 = 90000.
                            drItem("ThanhTien") = (IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan"))) - IIf(IsDBNull(drItem("TienCK")), 0, drItem("TienCK"))
                        End If

                    End If

                Next
                ' Totals are refreshed only when charge rows came back. With an empty result,
                ' txtSoGio and txtTienGio keep their earlier values.
                TinhTongSoGioVaTienGio()
            End If

            ' Recalculation runs after the time lines change, and the temporary invoice is saved
            ' and then post-processed in that order. The panel hides only if all steps succeed.
            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)

            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(False)
            pnlTienGio.Visible = False

        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Sums SoLuong and ThanhTien over live rows whose MaHang is "TienGio" or "TienGio2", ignoring
    ''' case, and shows the results in txtSoGio and txtTienGio.
    ''' </summary>
    Private Sub TinhTongSoGioVaTienGio()
        Try
            Dim SoGio As Double, TienGio As Double
            SoGio = 0 : TienGio = 0
            Dim rowCheck As DataRow

            For Each rowCheck In dtItem.Rows
                ' Deleted rows must be skipped because reading the current values of a Deleted
                ' DataRow throws.
                If ((rowCheck.RowState <> DataRowState.Deleted) And (rowCheck.RowState <> DataRowState.Detached)) Then
                    If rowCheck("MaHang").ToString.ToLower = "TienGio".ToLower OrElse rowCheck("MaHang").ToString.ToLower = "TienGio2".ToLower Then
                        SoGio += rowCheck("SoLuong")
                        TienGio += rowCheck("ThanhTien")
                    End If
                End If
            Next
            txtSoGio.aaText = SoGio
            txtTienGio.aaText = TienGio
        Catch ex As Exception
            ' Errors go to the caller, whose Catch shows them to the user.
            Throw ex
        End Try

    End Sub

    Private Sub LnkChoXoaTienGio_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LnkChoXoaTienGio.LinkClicked
        Try
            If chkTinhGio.Checked = False Then Return
            If MessageBox.Show("Bạn có chắc muốn xóa tính tiền giờ?", "RalneTix", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then
                Exit Sub
            End If
            ' Once unticked, both this link and LnkTinhGio return at once until time charging is
            ' ticked again.
            chkTinhGio.Checked = False
            chkTinhGio.Enabled = True
            txtGioVao.aaText = 0
            txtPhutVao.aaText = 0
            txtSoGio.aaText = 0
            txtField2.aaText = 0
            txtTienGio.aaText = 0

            ' ----------------------------------------------
            ' Chuyển từ table trong CSDL vào table trên Form
            ' ----------------------------------------------

            ' Xóa tiền giờ nếu có
            Dim drX As DataRow() = dtItem.Select("MaHang = 'TienGio'")
            Dim i As Integer
            ' Xóa tiền giờ lần 1 - Phục vụ tính toán chiết khấu hàng hóa
            For i = 0 To drX.Length - 1
                RowItem = dtItem.Rows.IndexOf(drX(i))
                dtItem.Rows(RowItem).Delete()
            Next

            TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)

            LuuHoaDon_Tmp(False)
            LuuHoaDon_Tmp_AfterSave(False)
            pnlTienGio.Visible = False

        Catch ex As Exception
            MessageBox.Show("Lỗi:" & ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End Try

    End Sub


    ''' <summary>
    ''' These four links only hide their panels. The data in the panels stays as it is.
    ''' </summary>
    Private Sub LinkLabel4_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        pnlTaoMon.Visible = False
    End Sub

    Private Sub LinkLabel5_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel5.LinkClicked
        pnlGopBan.Visible = False
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        pnlMoRong.Visible = False
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        pnlTraMon.Visible = False
    End Sub


    Private Sub pnlTaoMon_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTaoMon.MouseDown
        ' Records the grab point in the panel's own coordinates. kt, pnl_x and pnl_y are shared by
        ' every draggable panel, so only one drag is tracked at a time.
        kt = True
        pnl_y = e.Y
        pnl_x = e.X
    End Sub
    Private Sub pnlTaoMon_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTaoMon.MouseMove
        If kt Then
            ' Shifting by the pointer's offset from the grab point keeps it under the same spot.
            ' If the panel was grabbed at (10,5) and the pointer is now at (14,5), the panel moves
            ' 4 pixels right. sender is an Object, so Top and Left are resolved late-bound.
            sender.Top += e.Y - pnl_y
            sender.Left += e.X - pnl_x
        End If
    End Sub
    Private Sub pnlTaoMon_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTaoMon.MouseUp
        kt = False
    End Sub

    ''' <summary>
    ''' Same drag handling as pnlTaoMon, using the shared kt, pnl_x and pnl_y.
    ''' </summary>
    Private Sub pnlGopBan_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlGopBan.MouseDown
        kt = True
        pnl_y = e.Y
        pnl_x = e.X
    End Sub
    Private Sub pnlGopBan_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlGopBan.MouseMove
        If kt Then
            sender.Top += e.Y - pnl_y
            sender.Left += e.X - pnl_x
        End If
    End Sub
    Private Sub pnlGopBan_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlGopBan.MouseUp
        kt = False
    End Sub

    ''' <summary>
    ''' Same drag handling, shared state, for pnlTraMon.
    ''' </summary>
    Private Sub pnlTraMon_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTraMon.MouseDown
        kt = True
        pnl_y = e.Y
        pnl_x = e.X
    End Sub
    Private Sub pnlTraMon_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTraMon.MouseMove
        If kt Then
            sender.Top += e.Y - pnl_y
            sender.Left += e.X - pnl_x
        End If
    End Sub
    Private Sub pnlTraMon_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTraMon.MouseUp
        kt = False
    End Sub

    ''' <summary>
    ''' Same drag handling, shared state, for the time-charge panel.
    ''' </summary>
    Private Sub pnlTienGio_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTienGio.MouseDown
        kt = True
        pnl_y = e.Y
        pnl_x = e.X
    End Sub
    Private Sub pnlTienGio_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTienGio.MouseMove
        If kt Then
            sender.Top += e.Y - pnl_y
            sender.Left += e.X - pnl_x
        End If
    End Sub
    Private Sub pnlTienGio_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTienGio.MouseUp
        kt = False
    End Sub
    ''' <summary>
    ''' Same drag handling, shared state, for panTheVip.
    ''' </summary>
    Private Sub panTheVip_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panTheVip.MouseDown
        kt = True
        pnl_y = e.Y
        pnl_x = e.X
    End Sub
    Private Sub panTheVip_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panTheVip.MouseMove
        If kt Then
            sender.Top += e.Y - pnl_y
            sender.Left += e.X - pnl_x
        End If
    End Sub
    Private Sub panTheVip_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panTheVip.MouseUp
        kt = False
    End Sub


    ''' <summary>
    ''' Same drag handling, shared state, for pnlMoRong.
    ''' </summary>
    Private Sub pnlMoRong_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlMoRong.MouseDown
        kt = True
        pnl_y = e.Y
        pnl_x = e.X
    End Sub
    Private Sub pnlMoRong_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlMoRong.MouseMove
        If kt Then
            sender.Top += e.Y - pnl_y
            sender.Left += e.X - pnl_x
        End If
    End Sub
    Private Sub pnlMoRong_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlMoRong.MouseUp
        kt = False
    End Sub
    ''' <summary>
    ''' Row order is fixed: 0 pnlGopBan, 1 pnlTaoMon, 2 pnlMoRong, 3 pnlTraMon, 4 pnlTienGio, 5
    ''' panTheVip, 6 pnlSoLuongTra. dtPosition must already hold at least seven rows with X and Y
    ''' columns. Any failure, including a missing row or a file error, is silently ignored.
    ''' </summary>
    Private Sub WritePosition()
        Try

            dtPosition.Rows(0).Item("X") = pnlGopBan.Location.X
            dtPosition.Rows(0).Item("Y") = pnlGopBan.Location.Y

            dtPosition.Rows(1).Item("X") = pnlTaoMon.Location.X
            dtPosition.Rows(1).Item("Y") = pnlTaoMon.Location.Y

            dtPosition.Rows(2).Item("X") = pnlMoRong.Location.X
            dtPosition.Rows(2).Item("Y") = pnlMoRong.Location.Y

            dtPosition.Rows(3).Item("X") = pnlTraMon.Location.X
            dtPosition.Rows(3).Item("Y") = pnlTraMon.Location.Y

            dtPosition.Rows(4).Item("X") = pnlTienGio.Location.X
            dtPosition.Rows(4).Item("Y") = pnlTienGio.Location.Y

            dtPosition.Rows(5).Item("X") = panTheVip.Location.X
            dtPosition.Rows(5).Item("Y") = panTheVip.Location.Y

            dtPosition.Rows(6).Item("X") = pnlSoLuongTra.Location.X
            dtPosition.Rows(6).Item("Y") = pnlSoLuongTra.Location.Y

            ' Writing the schema with the data lets the file be read back with its column types.
            ' The file goes in the application's startup folder.
            dtPosition.WriteXml(Application.StartupPath & "\Position.xml", XmlWriteMode.WriteSchema)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub txtGioVao_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGioVao.Validated
        Try
            ' Copies the entry hour into the field that LnkTinhGio passes to TinhTienGio.
            txtGioVao1.aaText = txtGioVao.aaText
        Catch ex As Exception
        End Try

    End Sub

    Private Sub txtPhutVao_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhutVao.Validated
        ' Copies the entry minute in the same way. Unlike the hour handler, it has no Try, so an
        ' error here is not caught.
        txtPhutVao1.aaText = txtPhutVao.aaText

    End Sub


#End Region

    ' *****************************************************************************************************************
#Region "Định nghĩa các control "

#End Region

End Class
