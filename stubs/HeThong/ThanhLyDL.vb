' Replacement for HeThong.ThanhLyDL, the maker's data clean-up screen, written for this project from
' its caller (Form1, Button10; the original library can't be had): after a confirmation, deletes the
' saved bills (S04T_HOADONBAN_INFO) and customer-return slips (S04T_PhieuTraHangKH_INFO) made up to
' the end of the day the user picks, with their lines (the *_ITEM rows of the header's ID1). Open
' bills (the *_tmp tables) are left alone.

Namespace HeThong

    Public Class ThanhLyDL
        Inherits Form

        Private ReadOnly obj As New sys_ConData.sys_ConData()
        Private ReadOnly dtpNgay As New DateTimePicker With {.Name = "dtpNgay", .Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy", .Width = 120}

        Public Sub New()
            Text = "Thanh lý dữ liệu"
            Size = New Size(520, 130)
            Dim p As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .Padding = New Padding(8)}
            p.Controls.Add(New Label With {.Text = "Xóa hóa đơn và phiếu trả hàng lập đến hết ngày:", .AutoSize = True, .Margin = New Padding(3, 6, 3, 0)})
            p.Controls.Add(dtpNgay)
            Dim btnThanhLy As New Button With {.Name = "btnThanhLy", .Text = "Thanh lý", .Width = 90}
            AddHandler btnThanhLy.Click, AddressOf btnThanhLy_Click
            Dim btnDong As New Button With {.Name = "btnDong", .Text = "Đóng", .Width = 90}
            AddHandler btnDong.Click, Sub() Close()
            p.Controls.Add(btnThanhLy)
            p.Controls.Add(btnDong)
            Controls.Add(p)
        End Sub

        Private Sub btnThanhLy_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim den As Date = dtpNgay.Value.Date.AddDays(1)
            Dim soHD As Long = Dem("S04T_HOADONBAN_INFO", den)
            Dim soTra As Long = Dem("S04T_PhieuTraHangKH_INFO", den)
            Dim ngay As String = dtpNgay.Value.ToString("dd/MM/yyyy")
            If soHD + soTra = 0 Then
                MessageBox.Show("Không có hóa đơn nào lập đến hết ngày " & ngay & ".", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If MessageBox.Show("Xóa hẳn " & soHD & " hóa đơn bán và " & soTra & " phiếu trả hàng lập đến hết ngày " & ngay & "? Không khôi phục lại được.",
                               Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
            Try
                obj.BeginTransaction()
                Xoa("S04T_HOADONBAN_ITEM", "S04T_HOADONBAN_INFO", den)
                Xoa("S04T_PhieuTraHangKH_ITEM", "S04T_PhieuTraHangKH_INFO", den)
                obj.CommitTransaction()
            Catch ex As Exception
                obj.RollBackTransaction()
                MessageBox.Show("Không thanh lý được: " & ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            MessageBox.Show("Đã xóa " & soHD & " hóa đơn bán và " & soTra & " phiếu trả hàng.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub

        ''' <summary>The headers of the table made before den.</summary>
        Private Function Dem(ByVal info As String, ByVal den As Date) As Long
            obj.Add_NewCommand("select count(*) from " & info & " where NgayLap < @Den", sys_ConData.sys_ConData.cmdType.text)
            obj.Add_MyParametersCommand("@Den", SqlDbType.DateTime, den)
            Return CLng(obj.ExecCommand_Scalar(obj.Get_NewCommand()))
        End Function

        ''' <summary>Deletes the headers made before den and the lines of their ID1.</summary>
        Private Sub Xoa(ByVal item As String, ByVal info As String, ByVal den As Date)
            obj.Add_NewCommand("delete from " & item & " where ID1 in (select ID1 from " & info & " where NgayLap < @Den)", sys_ConData.sys_ConData.cmdType.text)
            obj.Add_MyParametersCommand("@Den", SqlDbType.DateTime, den)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand())
            obj.Add_NewCommand("delete from " & info & " where NgayLap < @Den", sys_ConData.sys_ConData.cmdType.text)
            obj.Add_MyParametersCommand("@Den", SqlDbType.DateTime, den)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand())
        End Sub

    End Class

End Namespace
