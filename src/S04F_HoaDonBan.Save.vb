' Saves the current sales invoice and its customer return slip to the database in one transaction,
' then resets the form for the next entry. LuuHoaDon works on copies of the four shared tables
' dtInfo, dtItem, dtReturnInfo and dtReturnItem, writes them as inserts, and deletes the temporary
' rows stored under the same ID1. After a commit it clears the originals, rebinds the grids and
' adds a blank header row. EnableTienGio switches the entry date and time controls together.
#Region "Imports"
Imports sys_InheritsForm
Imports System.Windows.Forms
Imports System.Windows.Forms.Control
Imports sg_Controls
Imports sys_ConData
Imports sys_Utility
Imports System.Drawing
Imports System.Data
Imports POSReport
Imports sys_COUNTER
Imports sg_Sercurity
Imports sys_ExportExcel
Imports C1.Win.C1FlexGrid
Imports FastReport

#End Region
Partial Public Class S04F_HoaDonBan
    Inherits Template_4

#Region "Declare variables"
    

#End Region

    Private Sub LuuHoaDon()

        Try

            ' When Field3 parses as a date, it overrides NgayLap and NgayHT on the invoice header,
            ' and on the return header if one exists.
            If IsDate(dtInfo.Rows(0).Item("Field3")) Then
                dtInfo.Rows(0).Item("NgayLap") = CDate(dtInfo.Rows(0).Item("Field3"))
                dtInfo.Rows(0).Item("NgayHT") = CDate(dtInfo.Rows(0).Item("Field3"))
                If dtReturnInfo.Rows.Count > 0 Then
                    dtReturnInfo.Rows(0).Item("NgayLap") = CDate(dtInfo.Rows(0).Item("Field3"))
                    dtReturnInfo.Rows(0).Item("NgayHT") = CDate(dtInfo.Rows(0).Item("Field3"))
                End If
            End If


            ' Copies are saved so that the row-state changes below never touch the grid-bound
            ' tables, which are cleared only after a successful commit.
            Dim dtInfoTmp As DataTable = dtInfo.Copy
            Dim dtItemTmp As DataTable = dtItem.Copy
            Dim dtReturnInfoTmp As DataTable = dtReturnInfo.Copy
            Dim dtReturnItemTmp As DataTable = dtReturnItem.Copy
            ' Return rows take the invoice IDs from the text boxes so that they link to this
            ' invoice.
            For Each dr As DataRow In dtReturnItemTmp.Rows
                dr.Item("ID1") = txtID1.aaText
            Next
            For Each dr As DataRow In dtReturnInfoTmp.Rows
                dr.Item("ID1") = txtID1.aaText
                dr.Item("ID2") = txtID2.aaText
            Next


            ' AcceptChanges leaves every row Unchanged, which SetAdded requires. SetAdded then
            ' turns each row into an insert, whatever state it had before.
            dtInfoTmp.AcceptChanges()
            For Each dr As DataRow In dtInfoTmp.Rows
                dr.SetAdded()
            Next
            dtItemTmp.AcceptChanges()
            For Each dr As DataRow In dtItemTmp.Rows
                dr.SetAdded()
            Next
            dtReturnInfoTmp.AcceptChanges()
            For Each dr As DataRow In dtReturnInfoTmp.Rows
                dr.SetAdded()
            Next
            dtReturnItemTmp.AcceptChanges()
            For Each dr As DataRow In dtReturnItemTmp.Rows
                dr.SetAdded()
            Next

            Try
                obj.BeginTransaction()


                ' Rows(0) assumes a header row exists. With no item rows and TrangThai = 1,
                ' aaGetCounter runs before txtID2 is copied into ID2 on both headers.
                If dtItemTmp.Rows.Count = 0 AndAlso dtInfoTmp.Rows(0).Item("TrangThai") = 1 Then
                    aaGetCounter()

                    dtInfoTmp.Rows(0).Item("ID2") = txtID2.aaText
                    If dtReturnInfoTmp.Rows.Count > 0 Then
                        dtReturnInfoTmp.Rows(0).Item("ID2") = txtID2.aaText
                    End If
                   
                End If

                ' Each select names the table that UpdateTable writes the matching copy into.
                obj.Add_NewCommand("select * from S04T_HOADONBAN_INFO", sys_ConData.sys_ConData.cmdType.Text)
                obj.UpdateTable(obj.Get_NewCommand, dtInfoTmp)


                obj.Add_NewCommand("select * from S04T_HOADONBAN_ITEM", sys_ConData.sys_ConData.cmdType.Text)
                obj.UpdateTable(obj.Get_NewCommand, dtItemTmp)

                obj.Add_NewCommand("select * from S04T_PhieuTraHangKH_INFO", sys_ConData.sys_ConData.cmdType.Text)
                obj.UpdateTable(obj.Get_NewCommand, dtReturnInfoTmp)


                obj.Add_NewCommand("select * from S04T_PhieuTraHangKH_ITEM", sys_ConData.sys_ConData.cmdType.Text)
                obj.UpdateTable(obj.Get_NewCommand, dtReturnItemTmp)


                ' The temporary rows for this ID1 are deleted inside the same transaction. Quotes
                ' are doubled so the literal stays intact: O'B becomes O''B.
                obj.Add_NewCommand("delete S04T_HOADONBAN_ITEM_tmp where ID1='" & Replace(txtID1.aaText, "'", "''") & "'", sys_ConData.sys_ConData.cmdType.Text)
                obj.ExecCommand_NoReturn(obj.Get_NewCommand)

                obj.Add_NewCommand("delete S04T_HOADONBAN_INFO_tmp where ID1='" & Replace(txtID1.aaText, "'", "''") & "'", sys_ConData.sys_ConData.cmdType.Text)
                obj.ExecCommand_NoReturn(obj.Get_NewCommand)

                obj.Add_NewCommand("delete S04T_PhieuTraHangKH_ITEM_tmp where ID1='" & Replace(txtID1.aaText, "'", "''") & "'", sys_ConData.sys_ConData.cmdType.Text)
                obj.ExecCommand_NoReturn(obj.Get_NewCommand)

                obj.Add_NewCommand("delete S04T_PhieuTraHangKH_INFO_tmp where ID1='" & Replace(txtID1.aaText, "'", "''") & "'", sys_ConData.sys_ConData.cmdType.Text)
                obj.ExecCommand_NoReturn(obj.Get_NewCommand)

                ' This is the same condition as above, so the counter advances only after every
                ' write has succeeded and before the commit.
                If dtItemTmp.Rows.Count = 0 AndAlso dtInfoTmp.Rows(0).Item("TrangThai") = 1 Then
                    aaTangCounter()
                End If

                obj.CommitTransaction()
            Catch ex As Exception
                ' Rollback undoes all writes and deletes. The rethrown exception skips the form
                ' reset, so the user's data stays on screen.
                obj.RollBackTransaction()
                Throw ex
            End Try


            dtInfo.Rows.Clear()
            dtItem.Rows.Clear()
            dtReturnInfo.Rows.Clear()
            dtReturnItem.Rows.Clear()

            gItem.DataSource = dtItem
            FormatGrid_Item()
            gReturn.DataSource = dtReturnItem
            FormatGrid_Return()
            ' The bound controls need a current row, so a fresh empty header row is added.
            drInfo = dtInfo.NewRow
            dtInfo.Rows.Add(drInfo)
            RefreshDataControl()
            SetColorTable(iTableRow, iTableCol, -1)

            MessageBox.Show("Lưu thành công!", "DemoVendor", MessageBoxButtons.OK, MessageBoxIcon.Information)
           
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
   
    ''' <summary>
    ''' Enables or disables the entry date, hour and minute controls as one group.
    ''' </summary>
    Private Sub EnableTienGio(ByVal isEnable As Boolean)
        dtpNgayVao.Enabled = isEnable
        txtGioVao.Enabled = isEnable
        txtPhutVao.Enabled = isEnable
    End Sub


End Class
