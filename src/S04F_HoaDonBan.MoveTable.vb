' Moves the rows in dtItem from the current table to the table chosen in cboBanChuyen, in the area
' chosen in cboKhuVucChuyen. When the area changes, ChuyenBan checks whether the target area's
' prices differ from the stored ones and can reprice the lines. It can also bill elapsed hourly
' time at the old area as extra rows before switching the area fields. It then resets the old
' table's colour, logs the move through GhiLogChuyenGopBan, finds the new table's cell in gTable
' and colours it by line status. The method reads and writes form state shared with the rest of
' the partial class, including dtItem, dtInfo, drItem, iTableRow, iTableCol, isFindTable and
' isChuyenGop.
Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4

#Region "CONTROLS"
#End Region

#Region "PRIVATE VARIABLES"


#End Region

#Region "PRIVATE FUNCTIONS"
    ''' <summary>
    ''' Must run while iTableRow and iTableCol still point at the old table's cell in gTable,
    ''' because that cell is reset first and the pair is then overwritten with the new cell's
    ''' position. A validation failure shows a message and returns before any field changes.
    ''' </summary>
    Private Sub ChuyenBan()
        Try
            Dim sMaBanCu As String
            Dim sMaKhuVucCu As String
            Dim sMaBanMoi As String
            Dim sMaKhuVucMoi As String

            ' An empty table list means there is nothing to pick, so the method returns without a
            ' message.
            If Me.cboBanChuyen.aaDataSource.Rows.Count = 0 Then Exit Sub
            ' The chosen code must match the Code column of a row in the combo's data source, so a
            ' value that matches no row is rejected.
            If Me.cboBanChuyen.aaDataSource.Select("Code='" + Me.cboBanChuyen.aaValueCode + "'").Length = 0 Then
                MessageBox.Show("Bàn chọn để chuyển - gộp không hợp lệ!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Both codes are trimmed, so a value of only spaces counts as blank.
            If cboKhuVucChuyen.aaValueCode.ToString.Trim.Length = 0 OrElse cboBanChuyen.aaValueCode.ToString.Trim.Length = 0 Then
                MessageBox.Show("Khu vực - bàn không được để trống!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Only a different area triggers repricing and hourly billing; a move within the same
            ' area takes the Else branch, which changes the table code alone.
            If Me.lblKhuVucChon.Text <> Me.cboKhuVucChuyen.aaValueCode Then

                Dim iStatus As Boolean = False
                Dim drItem0, drItem1 As DataRow
                Dim fGiaBan As Double = 0
                ' This first pass only detects whether any price would change: it stops at the
                ' first differing row and writes nothing. Rows whose MaHang is TienGio or
                ' TienGio2, in any letter case, are hourly charges and are never repriced.
                For Each drItem0 In Me.dtItem.Rows
                    If drItem0("MaHang").ToString.ToLower <> "TienGio".ToLower And drItem0("MaHang").ToString.ToLower <> "TienGio2".ToLower Then
                        ' Mode 0 prices at the time held in Field3 of dtInfo's first row when that
                        ' value parses as a date, and falls back to the current hour and minute
                        ' when dtInfo is empty or Field3 is not a date. Every other mode prices at
                        ' the current time, and all lookups use the target area.
                        Select Case ThoiDiemLayGiaBan
                            Case 0 'TiemCan
                                If dtInfo.Rows.Count > 0 Then
                                    If IsDate(dtInfo.Rows(0)("Field3")) Then
                                        fGiaBan = MdBanHang.GetPrice(drItem0("MaHang"), Me.cboKhuVucChuyen.aaValueCode, CDate(dtInfo.Rows(0)("Field3")).Hour, CDate(dtInfo.Rows(0)("Field3")).Minute)
                                    Else
                                        fGiaBan = MdBanHang.GetPrice(drItem0("MaHang"), Me.cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute)
                                    End If
                                Else
                                    fGiaBan = MdBanHang.GetPrice(drItem0("MaHang"), Me.cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute)
                                End If

                            Case Else 'Thoi diem goi mon
                                fGiaBan = MdBanHang.GetPrice(drItem0("MaHang"), Me.cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute)
                        End Select

                        ' One mismatch against the stored GiaBan is enough to offer repricing.
                        If fGiaBan <> drItem0("GiaBan") Then 'Neu doi gia
                            iStatus = True
                            Exit For
                        End If
                    End If
                Next

                If iStatus = True Then
                    ' Declining keeps every stored price, but the hourly billing and the move
                    ' below still happen.
                    If MessageBox.Show("Bạn có muốn tính giá theo khu vực mới?", "Thong Bao", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        ' This second pass repeats the same price lookup for every non-hourly row
                        ' and writes the result back, so the time rule must stay identical in both
                        ' loops.
                        For Each drItem1 In Me.dtItem.Rows
                            If drItem1("MaHang").ToString.ToLower <> "TienGio".ToLower And drItem1("MaHang").ToString.ToLower <> "TienGio2".ToLower Then
                                Select Case ThoiDiemLayGiaBan
                                    Case 0 'TiemCan
                                        If dtInfo.Rows.Count > 0 Then
                                            If IsDate(dtInfo.Rows(0)("Field3")) Then
                                                fGiaBan = MdBanHang.GetPrice(drItem1("MaHang"), Me.cboKhuVucChuyen.aaValueCode, CDate(dtInfo.Rows(0)("Field3")).Hour, CDate(dtInfo.Rows(0)("Field3")).Minute)
                                            Else
                                                fGiaBan = MdBanHang.GetPrice(drItem1("MaHang"), Me.cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute)
                                            End If
                                        Else
                                            fGiaBan = MdBanHang.GetPrice(drItem1("MaHang"), Me.cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute)
                                        End If

                                    Case Else 'Thoi diem goi mon
                                        fGiaBan = MdBanHang.GetPrice(drItem1("MaHang"), Me.cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute)
                                End Select

                                drItem1("GiaBan") = fGiaBan
                                Dim dThanhTienTruocCK As Double = drItem1("GiaBan") * drItem1("SoLuong")
                                ' CK is a percent of the line total, unless STCK marks TienCK as a
                                ' fixed amount; CK then follows. For example, GiaBan 50000,
                                ' SoLuong 2 and CK 10 give 100000 before discount, TienCK 10000
                                ' and ThanhTien 90000.
                                drItem1("TienHang") = dThanhTienTruocCK
                                If drItem1("STCK") = False Then
                                    drItem1("TienCK") = (dThanhTienTruocCK * drItem1("CK")) / 100
                                ElseIf dThanhTienTruocCK <> 0 Then
                                    ' With a fixed discount amount, CK is recalculated as a
                                    ' percentage of the new line total; for example, TienCK 20000
                                    ' on a total of 100000 gives CK 20. On a zero total CK is left
                                    ' as it was, which avoids dividing by zero.
                                    drItem1("CK") = (drItem1("TienCK") * 100) / dThanhTienTruocCK
                                End If
                                drItem1("ThanhTien") = dThanhTienTruocCK - drItem1("TienCK")

                            End If
                        Next
                    End If
                End If

                'KIEM TRA CO TINH GIO GIO ?
                If MdBanHang.isTinhTienGio = 1 Then
                    ' Hourly charges are settled only when isTinhTienGio equals 1 and chkTinhGio
                    ' is ticked.
                    If chkTinhGio.Checked Then
                        Dim dtbTienGio As New DataTable
                        ' This runs before txtMaKV is overwritten, so time from the recorded entry
                        ' date, hour and minute up to now is billed at the old area's rates. CInt
                        ' throws if the entry hour or minute text is not numeric.
                        dtbTienGio = MdBanHang.TinhTienGio(txtMaKV.aaText, MdBanHang.LayMaTinhGio, dtpNgayVao1.aaValue, CInt(txtGioVao1.aaText), CInt(txtPhutVao1.aaText), Date.Now, Now.Hour, Now.Minute)
                        If dtbTienGio.Rows.Count > 0 Then
                            For Each DrTienGio As DataRow In dtbTienGio.Rows
                                ' drItem is not declared in this method, so it is shared state,
                                ' and after the loop it still refers to the last row added.
                                drItem = dtItem.NewRow()
                                drItem("MaHang") = "TienGio2"
                                drItem("TenHang") = DrTienGio("TenGio")
                                drItem("SoLuong") = DrTienGio("SoGio")
                                drItem("GiaBan") = DrTienGio("DonGia")
                                drItem("CK") = 0
                                drItem("TienCK") = 0
                                ' TienHang takes the amount returned by TinhTienGio rather than
                                ' SoLuong times GiaBan, and without a discount ThanhTien equals
                                ' it.
                                drItem("TienHang") = DrTienGio("SoTien")
                                drItem("ThanhTien") = drItem("TienHang") - drItem("TienCK")

                                drItem("GhiChu") = DrTienGio("GhiChu")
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
                                '----------------------------THONG TIN BAN------------------------
                                drItem("KhuVuc") = Me.txtMaKV.aaText
                                ' KhuVuc and Ban still hold the old area and table here, and the
                                ' exit time is now, so the row records where and when the billed
                                ' time was spent.
                                drItem("Ban") = Me.txtMaBan.aaText
                                drItem("NgayVao") = dtpNgayVao1.aaValue
                                drItem("GioVao") = txtGioVao1.aaText
                                drItem("PhutVao") = txtPhutVao1.aaText
                                drItem("NgayRa") = Date.Now
                                drItem("GioRa") = Now.Hour
                                drItem("PhutRa") = Now.Minute

                                '----------------Lay Chiet Khau Tu Bang Hang KHACHHANG ----------------------------
                                If Not dtChietKhauHangHoa Is Nothing AndAlso dtChietKhauHangHoa.Select("MaHang = '" & drItem("MaHang") & "'").Length = 1 Then
                                    ' A discount applies only when dtChietKhauHangHoa is loaded
                                    ' and holds exactly one row for TienGio2; with none or
                                    ' several, CK and TienCK stay 0.
                                    Dim ArrchietKhauChiTiet() As DataRow = dtChietKhauHangHoa.Select("MaHang = '" & drItem("MaHang") & "'")
                                    ' In percent mode TienCK is SoLuong times GiaBan times CK over
                                    ' 100, with DBNull counted as 0; for example, SoLuong 2,
                                    ' GiaBan 30000 and CK 10 give TienCK 6000.
                                    If ArrchietKhauChiTiet(0)("STCK") = False Then
                                        drItem("CK") = ArrchietKhauChiTiet(0)("CK")
                                        drItem("STCK") = False
                                        drItem("TienCK") = (IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan")) _
                                            * IIf(IsDBNull(drItem("CK")), 0, drItem("CK"))) / 100
                                    ElseIf ArrchietKhauChiTiet(0)("STCK") = True Then
                                        ' Fixed-amount mode copies TienCK and derives CK as a
                                        ' percentage, but only when both the amount and SoLuong
                                        ' times GiaBan are non-zero; otherwise CK stays 0.
                                        drItem("TienCK") = ArrchietKhauChiTiet(0)("TienCK")
                                        drItem("STCK") = True
                                        If drItem("TienCK") <> 0 AndAlso (IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan"))) <> 0 Then
                                            drItem("CK") = ((IIf(IsDBNull(drItem("TienCK")), 0, drItem("TienCK")) * 100) _
                                                / (IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan"))))
                                        End If
                                    End If
                                    ' ThanhTien is recomputed from SoLuong times GiaBan, not from
                                    ' TienHang, so it replaces the value set above; in the percent
                                    ' example it becomes 60000 minus 6000, or 54000.
                                    drItem("ThanhTien") = (IIf(IsDBNull(drItem("SoLuong")), 0, drItem("SoLuong")) * IIf(IsDBNull(drItem("GiaBan")), 0, drItem("GiaBan"))) _
                                        - IIf(IsDBNull(drItem("TienCK")), 0, drItem("TienCK"))
                                End If
                                '---------------------------------------------------------------------------------
                                dtItem.Rows.Add(drItem)
                            Next
                            ' Totals are refreshed and the entry time reset to now only when at
                            ' least one hourly row was added, so time at the new table is counted
                            ' from the move.
                            Me.TinhTongSoGioVaTienGio()
                            dtpNgayVao1.aaValue = Now
                            txtGioVao1.aaText = Now.Hour
                            txtPhutVao1.aaText = Now.Minute
                        End If
                    End If

                End If

                'Chuyen ban
                sMaBanCu = txtMaBan.aaText
                ' The old codes are captured before the text boxes change, because the log call
                ' below needs them.
                sMaKhuVucCu = Me.txtMaKV.aaText
                sMaBanMoi = Me.cboBanChuyen.aaValueCode
                sMaKhuVucMoi = Me.cboKhuVucChuyen.aaValueCode
                txtMaBan.aaText = Me.cboBanChuyen.aaValueCode

                Me.txtMaKV.aaText = Me.cboKhuVucChuyen.aaValueCode
                txtAreaName.aaText = Me.cboKhuVucChuyen.aaValueName
                ' Label6 shows the table code and the area name joined by " - ", for example "B05
                ' - Garden".
                Me.Label6.Text = Me.txtMaBan.aaText & " - " & Me.txtAreaName.aaText
            Else
                sMaBanCu = txtMaBan.aaText
                sMaKhuVucCu = Me.txtMaKV.aaText
                sMaBanMoi = Me.cboBanChuyen.aaValueCode
                ' Within the same area the new area code is the current one, so only txtMaBan
                ' changes, and prices, hourly rows and the area labels stay as they are.
                sMaKhuVucMoi = Me.txtMaKV.aaText
                txtMaBan.aaText = Me.cboBanChuyen.aaValueCode
            End If

            ' The value -1 resets the colour of the old table's cell, which iTableRow and
            ' iTableCol still point at.
            SetColorTable(iTableRow, iTableCol, -1)
            ' Records the move with the IDs from txtID1 and txtID2 and the old and new table and
            ' area codes, under the tag ChuyenBan.
            GhiLogChuyenGopBan(txtID1.aaText, txtID2.aaText, sMaBanCu, sMaKhuVucCu, sMaBanMoi, sMaKhuVucMoi, "ChuyenBan")
            Dim iStatusSetColor As Integer = 0
            Dim drItem3 As DataRow

            ' isFindTable only carries the found signal out of the inner loop and is reset to
            ' False when the outer loop is left, so it ends False.
            isFindTable = False
            ' Scans the non-node rows below the fixed rows whose MaKV matches the now-current
            ' area, and in each such row the columns from index 3 onward, for a cell equal to the
            ' new table code; the first match becomes the new iTableRow and iTableCol.
            For J As Integer = gTable.Rows.Fixed To gTable.Rows.Count - 1
                If gTable.Rows(J).IsNode = False Then
                    If Not IsDBNull(gTable(J, "MaKV")) AndAlso gTable(J, "MaKV") <> String.Empty AndAlso (gTable(J, "MaKV") = txtMaKV.aaText) Then
                        For I As Integer = 3 To gTable.Cols.Count - 1
                            If IsDBNull(gTable(J, I)) = False AndAlso gTable(J, I).ToString() <> String.Empty AndAlso (gTable(J, I) = txtMaBan.aaText) Then
                                iTableRow = J
                                iTableCol = I
                                isFindTable = True
                                Exit For
                            End If
                        Next
                        If isFindTable = True Then
                            isFindTable = False
                            Exit For
                        End If
                    End If
                End If
            Next

            ' The status is 1 if any item row has TrangThai 1 or 2, otherwise 0; an empty dtItem
            ' gives 0.
            For Each drItem3 In dtItem.Rows
                If drItem3("TrangThai") = 1 Then
                    iStatusSetColor = 1
                    Exit For
                ElseIf drItem3("TrangThai") = 2 Then
                    iStatusSetColor = 1
                    Exit For
                End If
            Next
            ' The new cell is coloured by that status, at the position found above.
            SetColorTable(iTableRow, iTableCol, iStatusSetColor)
            ' isChuyenGop is set only after a completed move; an early validation exit leaves it
            ' unchanged.
            isChuyenGop = True
        Catch ex As Exception
            ' Errors pass to the caller, and fields changed before the failure are not rolled
            ' back.
            Throw ex
        End Try
    End Sub

#End Region


End Class
