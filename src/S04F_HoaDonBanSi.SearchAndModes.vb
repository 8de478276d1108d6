' Looks up item and warehouse codes typed into g's editor, and switches the invoice form between
' new, edit, read-only and saved modes. Pressing Enter opens sf or sfKho filtered by the typed
' text. A selection writes that row's fields back into the current line. Closing a lookup without
' a matching code clears the cell and restarts editing. The mode methods set `mode`, load the
' invoice through LoadOneItem and toggle controls and buttons; FormClosing asks for confirmation
' only in AddNew or Edit.
Imports sys_InheritsForm
Partial Public Class S04F_HoaDonBanSi
    Inherits Template_4

    ''' <summary>
    ''' The column name, compared case-insensitively, decides which lookup opens, and the current
    ''' editor text is passed in as its starting filter; other columns and keys do nothing.
    ''' </summary>
    Private Sub g_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles g.KeyDownEdit
        Try
            If e.KeyCode = Keys.Enter Then
                If (g.Cols(e.Col).Name.ToLower = "MaHang".ToLower) Then
                    sf.A_LoadInfo(dtHangHoa, "Mã hàng|Tên hàng|DVT|Giá bán sỉ", "100|150|70|100", "Search Hang Hoa", g.Editor.Text, "Code|Name", "dd/MM/yyyy", "#,##0.##")
                    sf.ShowDialog()
                ElseIf (g.Cols(e.Col).Name.ToLower = "MaKho".ToLower) Then
                    sfKho.A_LoadInfo(dtKhoHang, "Mã kho|Tên kho", "100|150", "Search Kho hang", g.Editor.Text, "Code|Name", "dd/MM/yyyy", "#,##0.##")
                    sfKho.ShowDialog()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Runs whenever sf closes, selection or not, and takes the code from the open editor or, if
    ''' none, from the MaHang cell.
    ''' </summary>
    Private Sub sf_aaFormClose() Handles sf.aaFormClose
        Try
            Dim code As String
            If g.Editor IsNot Nothing Then
                code = g.Editor.Text
            Else
                code = Convert.ToString(g.Item(g.Row, "MaHang"))
            End If
            ' Doubling quotes keeps the Select filter valid: a code A'1 becomes Code = 'A''1'.
            ' With no match, the code, name and unit are blanked and editing restarts beside
            ' MaHang.
            If dtHangHoa.Select("Code = '" & code.Replace("'", "''") & "'").Length = 0 Then
                If g.Editor IsNot Nothing Then g.Editor.Text = "" Else g.Item(g.Row, "MaHang") = ""
                g.Item(g.Row, "TenHang") = ""
                g.Item(g.Row, "DVT") = ""
                g.StartEditing(g.Row, g.Cols("MaHang").Index - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' `Multi` is not read here; the barcode checkbox alone decides the path.
    ''' </summary>
    Private Sub sf_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sf.aaItemSelected
        Try

            ' In barcode mode the line is filled and totals recomputed, then editing jumps to the
            ' next row, so consecutive scans fill consecutive lines.
            If chkBarcode.aaChecked = True Then
                g.Editor.Text = dr("Code")
                g.Item(g.Row, "TenHang") = dr("Name")
                g.Item(g.Row, "DVT") = dr("DVT")
                g.Item(g.Row, "GiaBan") = dr("GiaBanSi")
                TinhTongTien()
                g.StartEditing(g.Row + 1, g.Cols("MaHang").Index - 1)
                Exit Sub
            End If
            Dim rowNew As DataRow = dtItem.NewRow
            g.Editor.Text = dr("Code")
            g.Item(g.Row, "TenHang") = dr("Name")
            g.Item(g.Row, "DVT") = dr("DVT")
            ' Outside barcode mode editing stays on this row at the DVT column; the price is
            ' written after editing starts, then totals are recomputed.
            g.StartEditing(g.Row, g.Cols("DVT").Index)
            g.Item(g.Row, "GiaBan") = dr("GiaBanSi")
            TinhTongTien()
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Same check as for items, but against dtKhoHang and reading only the editor text; an unknown
    ''' code clears the code and TenKho.
    ''' </summary>
    Private Sub sfKho_aaFormClose() Handles sfKho.aaFormClose
        Try
            If dtKhoHang.Select("Code = '" & g.Editor.Text.Replace("'", "''") & "'").Length = 0 Then
                g.Editor.Text = ""
                g.Item(g.Row, "TenKho") = ""
                g.StartEditing(g.Row, g.Cols("MaKho").Index - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A single selection keeps the current row and moves on to quantity. A multi selection also
    ''' advances g.Row after filling, so each further chosen warehouse lands on the next line; it
    ''' also clears isChooseFirstKho. ID1 is copied from txtID1 in both paths.
    ''' </summary>
    Private Sub sfKho_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sfKho.aaItemSelected
        Try
            If Multi = False Then
                Dim rowNew As DataRow = dtItem.NewRow
                g.Editor.Text = dr("Code")
                g.Item(g.Row, "TenKho") = dr("Name")
                g.Item(g.Row, "ID1") = txtID1.aaText
                g.StartEditing(g.Row, g.Cols("SoLuong").Index - 1)
                Exit Sub
            End If
            If Multi = True Then
                g.Editor.Text = dr("Code")
                isChooseFirstKho = False
                g.Item(g.Row, "TenKho") = dr("Name")
                g.Item(g.Row, "ID1") = txtID1.aaText
                g.Row = g.Row + 1
                g.StartEditing(g.Row, g.Cols("SoLuong").Index - 1)
            End If
        Catch ex As Exception
            MessageBox.Show("Lỗi:" & vbCrLf & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Both tables are emptied before LoadOneItem, so nothing from the previous invoice survives.
    ''' An empty result creates a fresh header; a loaded row switches the mode to Edit instead.
    ''' </summary>
    Private Sub NewMode()
        Try
            RefreshDataControl()
            mode = CStatus_Form.Status_Form.AddNew
            dtInfo.Rows.Clear()
            dtItem.Rows.Clear()
            Call SetEnableControl(True)
            Call LoadOneItem(strID1, lg)
            If dtInfo.Rows.Count = 0 Then
                drInfo = dtInfo.NewRow
                txtID1.aaText = aaGetMaDVCS()
                txtID2.aaText = aaGetCongTo()
                ' A non-empty value from aaGetCongTo locks txtID2, and sdCT records whether it was
                ' supplied.
                If txtID2.aaText <> "" Then
                    txtID2.Enabled = False
                    sdCT = True
                Else
                    txtID2.Enabled = True
                    sdCT = False
                End If
                ' The new header row is filled from the controls just defaulted, so dtInfo matches
                ' the screen before anything is edited.
                sys_Utility.sys_Utility.GetDataFromControl(drInfo, Me)
                dtInfo.Rows.Add(drInfo)
                EnableButton(False, True, True, False, False, True)
            ElseIf dtInfo.Rows.Count > 0 Then
                drInfo = dtInfo.Rows(0)
                mode = CStatus_Form.Status_Form.Edit
                SetDataControl()
                SetEnableControl(True)
                EnableButton(False, True, True, False, False, True)
                If txtID2.aaText <> "" Then
                    txtID2.Enabled = False
                Else
                    txtID2.Enabled = True
                End If
            End If
            cboMaKH.Focus()
            ' These defaults run only for a new invoice, so a loaded invoice keeps its date,
            ' payment type and employee. "01/01/1900" reads as 1 January under both day-first and
            ' month-first cultures.
            If mode = CStatus_Form.Status_Form.AddNew Then
                dtpNgayHoaDon.aaValue = CDate("01/01/1900")
                cboLoaiThanhToan.aaValueCode = "TM"
                cboMaNVLap.aaValueCode = MdBanHang.GetEmpID_byUser(MdBanHang.obj, MdBanHang.strUser, MdBanHang.lg)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Mode and controls change only when LoadOneItem returns a row; otherwise the form stays as it
    ''' was.
    ''' </summary>
    Private Sub ReadOnlyMode()
        Try
            Call LoadOneItem(strID1, lg)
            If dtInfo.Rows.Count > 0 Then
                drInfo = dtInfo.Rows(0)
                mode = CStatus_Form.Status_Form.ReadOnly ' chế độ chỉ đọc
                SetDataControl()
                SetEnableControl(False)
                EnableButton(True, True, False, True, True, False)
                txtID2.Enabled = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Mode is set before loading, and txtID2 is always locked here, so an existing invoice's
    ''' number cannot be edited.
    ''' </summary>
    Private Sub EditMode()
        Try
            mode = CStatus_Form.Status_Form.Edit
            Call LoadOneItem(strID1, lg)

            SetDataControl()
            SetEnableControl(True)
            EnableButton(False, True, True, False, False, True)
            txtID2.Enabled = False
            cboMaKH.Focus()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same control and button state as ReadOnlyMode, but SaveMode keeps FormClosing from
    ''' prompting.
    ''' </summary>
    Private Sub SaveMode()
        SetEnableControl(False)
        EnableButton(True, True, False, True, True, False)
        txtID2.Enabled = False
        mode = CStatus_Form.Status_Form.SaveMode
    End Sub

    ''' <summary>
    ''' An empty field counts as 0. Example: TienHang 200000 and CK 5 give 10000, so typing 12000
    ''' checks chkSTTien. Conversion errors are swallowed.
    ''' </summary>
    Private Sub txtTienCK_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTienCK.Leave
        Try
            If txtTienCK.Text.Length = 0 Then
                txtTienCK.Text = "0"
            End If
            Dim tien As Double = CDbl(txtTienHang.aaText) * CDbl(txtCK.aaText) / 100
            If CDbl(txtTienCK.Text) <> tien Then
                chkSTTien.aaChecked = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The message and title pair depends on whether lg is "v"; answering No cancels the close.
    ''' </summary>
    Private Sub S04F_HoaDonBanSi_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If ((mode = CStatus_Form.Status_Form.AddNew) Or (mode = CStatus_Form.Status_Form.Edit)) Then
            If MessageBox.Show(IIf(lg.ToLower = "v", MsgCloseV, MsgCloseE), IIf(lg.ToLower = "v", MsgTitleV, MsgTitleE), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Totals are recomputed only after the discount amount passes validation.
    ''' </summary>
    Private Sub txtTienCK_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTienCK.Validated
        TinhTongTien()
    End Sub


    Private Sub lnkRefesh_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRefesh.LinkClicked
        Setupform(1)
    End Sub
End Class
