' Computes bill totals from the item table and the form's discount, service-fee and tax inputs,
' checks a bill before it is saved, and moves a bill to another table or area. TinhTien sums line
' amounts from dtItem and writes the subtotal, discount, fee, tax, total and change back into text
' boxes. ChuyenBan may reprice dtItem rows and rewrites the area and table fields. It then moves
' the highlighted grid cell through the shared iRow/iCol, logs the move, and can append
' time-charge rows to dtItem. CheckDataBeforeToSave only reads state and returns its findings as
' text.
Imports sys_Utility.Language
Imports sys_Utility.sys_Utility
Imports System.Data.SqlClient

Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

    ''' <summary>
    ''' When IsDiscAmount or isCostAmount is True, the typed discount or fee amount is kept;
    ''' otherwise it is recomputed from its percentage, e.g. subtotal 200000 with CK 10 gives TienCK
    ''' 20000.
    ''' </summary>
    Private Sub TinhTien(ByVal IsDiscAmount As Boolean, ByVal isCostAmount As Boolean)
        Try
            Dim daThanhToan As Boolean = False
            ' Taken before the total is recomputed: an advance that differs from the old total
            ' counts as edited by the user, so the block at the end will not overwrite it.
            If txtTamUng.aaText <> txtTongTien.aaText Then
                daThanhToan = True
            Else
                daThanhToan = False
            End If
            ' With no tax rate chosen, the first column of the first row of the rate list becomes
            ' the default.
            If cboThueSuat.aaValueCode.ToString.Length = 0 Then
                cboThueSuat.aaValueCode = cboThueSuat.aaDataSource.Rows(0)(0)
            End If
            ' The subtotal is the ThanhTien column of dtItem summed and rounded to 2 decimals.
            txtTienHang.aaText = LamTronSo(Sum_Col(dtItem, "ThanhTien"), 2)
            If IsDiscAmount = False Then
                txtTienCK.aaText = CDbl(txtTienHang.aaText) * CDbl(txtCK.aaText) / 100
            End If
            If isCostAmount = False Then
                txtTienPhiPhucVu.aaText = CDbl(txtPhiPhucVu.aaText) * CDbl(txtTienHang.aaText) / 100
            End If
   
            ' Checked when the discount amount no longer equals the percentage of the subtotal,
            ' i.e. it was typed by hand: subtotal 200000, CK 10, TienCK 15000 gives checked.
            If CDbl(txtTienCK.aaText) = CDbl(txtTienHang.aaText) * CDbl(txtCK.aaText) / 100 Then
                chkSTTien.Checked = False
            Else
                chkSTTien.Checked = True
            End If

            ' Same test for the service fee amount against its percentage.
            If CDbl(txtTienPhiPhucVu.aaText) = CDbl(txtPhiPhucVu.aaText) * CDbl(txtTienHang.aaText) / 100 Then
                chkSTTienPVu.Checked = False
            Else
                chkSTTienPVu.Checked = True
            End If

            ' Tax applies to subtotal minus discount only, with the rate read as a whole percent
            ' from the display name; the service fee is added untaxed: (200000 - 20000) × 10/100 =
            ' 18000, total 180000 + 18000 + fee.
            txtTienThue.aaText = (CDbl(txtTienHang.aaText) - CDbl(txtTienCK.aaText)) * IIf(cboThueSuat.aaValueCode.ToString.Length = 0, 0, CInt(Me.cboThueSuat.aaValueName) / 100)
            txtTongTien.aaText = CDbl(txtTienHang.aaText) - CDbl(txtTienCK.aaText) + CDbl(txtTienThue.aaText) + CDbl(txtTienPhiPhucVu.aaText)

            ' txtField4 is compared with the total to give change; only a positive excess is
            ' shown, e.g. 300000 against 198000 gives 102000, otherwise 0.
            If txtField4.aaText.Length > 0 And txtField4.aaText <> "0" Then
                If CDbl(txtField4.aaText) > CDbl(txtTongTien.aaText) Then
                    txtTienTraLai.aaText = CDbl(txtField4.aaText) - CDbl(txtTongTien.aaText)
                Else
                    txtTienTraLai.aaText = 0
                End If
            Else
                txtTienTraLai.aaText = 0
            End If
            ' txtTamUng.aaText Phat Sinh Khi Phat Sinh Tam Ung
            If GhiNhanCongNo = 1 Then
                ' Value 0 leaves the advance as it is; value 1 copies the new total into it unless
                ' the user already changed it.
                Select Case GiaTriMacDinhKhachDua
                    Case 0 ' Do trong
                        Exit Select
                    Case 1
                        If daThanhToan = False Then
                            txtTamUng.aaText = txtTongTien.aaText
                        End If
                        Exit Select

                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each failed rule adds one line of text; an empty result means every rule passed.
    ''' </summary>
    Private Function CheckDataBeforeToSave() As String
        Dim s As String = ""
        ' A bill needs at least one sold or returned item row.
        If dtItem.Rows.Count = 0 And dtReturn_Item.Rows.Count = 0 Then
            s &= "Bạn chưa chọn món, không được lưu phiếu thanh toán!" & vbNewLine
        End If

        ' Every item row must have TrangThai 2; the first row that does not adds the message once
        ' and stops the loop.
        For Each r As DataRow In dtItem.Rows
            If r("TrangThai") <> 2 Then
                s &= "Bạn chưa in phiếu thanh toán!" & vbNewLine
                Exit For
            End If

        Next

        If txtID1.aaText = "" Then
            s &= "Mã phiếu không được để trống!" & vbNewLine
        End If
        If cboLoaiThanhToan.aaValueCode = "" Then
            s &= "Bạn chưa chọn loại thanh toán!" & vbNewLine
        End If
        Return s
    End Function

    ''' <summary>
    ''' Steps run in order: validate the target, optionally reprice for a new area, update the area
    ''' and table fields, clear the old grid cell, log, find and color the new cell, then add time
    ''' charges for the period spent at the old table.
    ''' </summary>
    Private Sub ChuyenBan()
        Try
            ' Errors raised while checking the target against its list are ignored and the blank
            ' check below still runs.
            Try
                If cboBanChuyen.aaDataSource.Rows.Count = 0 Then
                    Return
                End If

                ' The chosen table code must be present in the table list's data source.
                If cboBanChuyen.aaDataSource.Select("Code='" + cboBanChuyen.aaValueCode + "'").Length = 0 Then
                    MessageBox.Show("Bàn chọn để chuyển - gộp không hợp lệ!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
            Catch
            End Try

            If cboKhuVucChuyen.aaValueCode.ToString.Trim.Length() = 0 OrElse cboBanChuyen.aaValueCode.ToString.Trim.Length() = 0 Then
                MessageBox.Show("Khu vực - bàn không được để trống!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            Dim strMaBan_Old As String
            Dim strMaKhuVuc_Old As String
            Dim strMaBan_New As String
            Dim strMaKhuVuc_New As String
            ' Phuong Xa Chuyen Den Phuong Xa B Thue Nguoi Dung Thay Doi Gia
            If lblKhuVucChon.Text <> cboKhuVucChuyen.aaValueCode Then
                Dim iCheck As Boolean = False
                ' Time-charge rows TienGio and TienGio2 are never repriced.
                For Each r As DataRow In dtItem.Select("MaHang <> 'TienGio' and MaHang <> 'TienGio2'")
                    ' The prompt appears only if at least one item's price in the new area at the
                    ' current hour and minute differs from its stored price.
                    If GetPrice(r.Item("MaHang"), cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute) <> r.Item("GiaBan") Then
                        iCheck = True
                        Exit For
                    End If
                Next

                If iCheck Then
                    If MessageBox.Show("Bạn có muốn tính giá theo khu vực mới ?", "Thong Bao", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        For Each r As DataRow In dtItem.Select("MaHang <> 'TienGio' and MaHang <> 'TienGio2'")
                            ' Each line is rebuilt: 50000 × 2 gives TienHang 100000, CK 5 gives
                            ' TienCK 5000 and ThanhTien 95000.
                            r("GiaBan") = GetPrice(r("MaHang"), cboKhuVucChuyen.aaValueCode, Now.Hour, Now.Minute)
                            Dim iTienHang As Double = r("GiaBan") * r("SoLuong")
                            r("TienHang") = iTienHang
                            r("TienCK") = iTienHang * r("CK") / 100
                            r("ThanhTien") = iTienHang - r("TienCK")
                        Next
                    End If
                End If

                ' Ghi Nhan Log
                strMaBan_Old = Me.txtMaBan.aaText
                strMaKhuVuc_Old = Me.txtMaKV.aaText
                strMaBan_New = cboBanChuyen.aaValueCode
                strMaKhuVuc_New = cboKhuVucChuyen.aaValueCode
                txtMaBan.aaText = cboBanChuyen.aaValueCode
                txtMaKV.aaText = cboKhuVucChuyen.aaValueCode
                txtAreaName.aaText = cboKhuVucChuyen.aaValueName
            Else
                ' Same area: only the table code changes, old and new area are logged as equal.
                strMaBan_Old = Me.txtMaBan.aaText
                strMaKhuVuc_Old = Me.txtMaKV.aaText
                strMaBan_New = cboBanChuyen.aaValueCode
                strMaKhuVuc_New = txtMaKV.aaText

                txtMaBan.aaText = cboBanChuyen.aaValueCode
            End If

            ' -1 resets the old cell's color before iRow/iCol move to the new table.
            SetColorTable(iRow, iCol, -1)
            GhiLogChuyenGopBan(txtID1.aaText, txtID2.aaText, strMaBan_Old, strMaKhuVuc_Old, strMaBan_New, strMaKhuVuc_New, "ChuyenBan")
            isFindTable = False
            ' Scans leaf rows of gTable whose MaKV is the new area, from column 3 on, for a cell
            ' equal to the table code; if none matches, iRow and iCol keep their old values, and
            ' isFindTable ends False either way.
            For i As Integer = gTable.Rows.Fixed To gTable.Rows.Count - 1
                If Not gTable.Rows(i).IsNode Then
                    If Not IsDBNull(gTable.Item(i, "MaKV")) Then
                        If gTable.Item(i, "MaKV") <> String.Empty Then
                            If gTable.Item(i, "MaKV") = txtMaKV.aaText Then
                                For j As Integer = 3 To gTable.Cols.Count - 1
                                    If Not IsDBNull(gTable.Item(i, j)) Then
                                        If gTable.Item(i, j).ToString() <> String.Empty Then
                                            If gTable.Item(i, j) = txtMaBan.aaText Then
                                                iRow = i
                                                iCol = j
                                                isFindTable = True
                                                Exit For
                                            End If

                                        End If

                                    End If

                                Next

                                If isFindTable Then
                                    isFindTable = False
                                    Exit For
                                End If

                            End If

                        End If

                    End If

                End If

            Next
            ' The new cell gets color 1 when any item has TrangThai 1 or 2, otherwise 0.
            Dim iColor As Integer = 0
            For Each r As DataRow In dtItem.Rows
                If r("TrangThai") = 1 Then
                    iColor = 1
                    Exit For
                ElseIf r("TrangThai") = 2 Then
                    iColor = 1
                    Exit For
                End If
            Next

            SetColorTable(iRow, iCol, iColor)
            isChuyenGop = True
            ' Time charge runs only when the feature flag is 1 and the box is checked, and is
            ' priced for the old area from the recorded entry time up to now.
            If isTinhTienGio = 1 AndAlso chkTinhGio.Checked Then
                Dim dtTinhTienGio As New DataTable
                dtTinhTienGio = TinhTienGio(strMaKhuVuc_Old, LayMaTinhGio, dtpNgayVao1.aaValue, CInt(txtGioVao1.aaText), CInt(txtPhutVao1.aaText), Now, Now.Hour, Now.Minute)
                If dtTinhTienGio.Rows.Count > 0 Then
                    Dim row As DataRow
                    For Each r As DataRow In dtTinhTienGio.Rows
                        ' Each result becomes a TienGio2 row with zero defaults and store KBH; it
                        ' carries the new area and table but the old period's entry and exit
                        ' times.
                        row = dtItem.NewRow()
                        row("MaHang") = "TienGio2"
                        row("TenHang") = r("TenGio")
                        row("SoLuong") = r("SoGio")
                        row("GiaBan") = r("DonGia")
                        row("CK") = 0
                        row("TienCK") = 0
                        row("TienHang") = r("SoTien")
                        row("ThanhTien") = row("TienHang") - row("TienCK")
                        row("GhiChu") = r("GhiChu")
                        row("TrangThai") = 0
                        row("ID") = 0
                        row("ID1") = Me.txtID1.aaText
                        row("Huy") = 0
                        row("GiaTruoc") = 0
                        row("GiaVon") = 0
                        row("KhuyenMai") = 0
                        row("CK2") = 0
                        row("TienCK2") = 0
                        row("MaKho") = "KBH"
                        row("STTien") = 0
                        row("STCK") = 0
                        row("KhuVuc") = txtMaKV.aaText
                        row("Ban") = txtMaBan.aaText
                        row("NgayVao") = dtpNgayVao1.aaValue
                        row("GioVao") = txtGioVao1.aaText
                        row("PhutVao") = txtPhutVao1.aaText
                        row("NgayRa") = Now
                        row("GioRa") = Now.Hour
                        row("PhutRa") = Now.Minute

                        ' A single matching discount rule applies: a percent rule gives 2 × 30000
                        ' × 10/100 = 6000 off, ThanhTien 54000; a fixed 6000 rule back-calculates
                        ' CK 10 when amount and line value are nonzero.
                        If dtChietKhauHangHoa IsNot Nothing Then
                            If dtChietKhauHangHoa.Select("MaHang = '" & row("MaHang") & "'").Length = 1 Then
                                Dim rowsFind() As DataRow = dtChietKhauHangHoa.Select("MaHang = '" & row("MaHang") & "'")
                                If rowsFind(0)("STCK") = False Then
                                    row("CK") = rowsFind(0)("CK")
                                    row("STCK") = False
                                    row("TienCK") = (IIf(IsDBNull(row("SoLuong")), 0, row("SoLuong")) * IIf(IsDBNull(row("GiaBan")), 0, row("GiaBan"))) * IIf(IsDBNull(row("CK")), 0, row("CK")) / 100
                                ElseIf rowsFind(0)("STCK") = True Then
                                    row("TienCK") = rowsFind(0)("TienCK")
                                    row("STCK") = True
                                    If row("TienCK") <> 0 AndAlso (IIf(IsDBNull(row("SoLuong")), 0, row("SoLuong")) * IIf(IsDBNull(row("GiaBan")), 0, row("GiaBan"))) <> 0 Then
                                        row("CK") = (IIf(IsDBNull(row("TienCK")), 0, row("TienCK")) * 100) / (IIf(IsDBNull(row("SoLuong")), 0, row("SoLuong")) * IIf(IsDBNull(row("GiaBan")), 0, row("GiaBan")))
                                    End If
                                End If
                                row("ThanhTien") = (IIf(IsDBNull(row("SoLuong")), 0, row("SoLuong")) * IIf(IsDBNull(row("GiaBan")), 0, row("GiaBan"))) - IIf(IsDBNull(row("TienCK")), 0, row("TienCK"))
                            End If
                        End If

                        dtItem.Rows.Add(row)
                    Next
                    TinhTongSoGioVaTienGio()

                    ' Entry time restarts now so the next time charge covers only the new table.
                    dtpNgayVao1.aaValue = Now
                    txtGioVao1.aaText = Now.Hour
                    txtPhutVao1.aaText = Now.Minute
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
