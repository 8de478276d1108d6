' Saves a sales invoice, together with its attached customer-return slip, into the temporary
' invoice and return tables, then reloads the form and recolours the dining-table grid.
' LuuHoaDon_Tmp writes dtInfo, dtItem, dtReturnInfo and dtReturnItem inside obj's transactions.
' LuuHoaDon_Tmp_AfterSave then switches the form to Edit mode, reloads those four tables by txtID1
' and rebinds gItem and gReturn. Cell colouring on gTable always goes through SetColorTable, which
' the two ToMau routines call once they have found a table code in its area row. Every database
' call follows the same pattern on the shared obj: Add_NewCommand, then its parameters, then one
' Exec or UpdateTable call.
Imports sys_InheritsForm
Imports sys_InheritsForm.CStatus_Form
Imports sys_ConData.sys_ConData
Partial Public Class S04F_HoaDonBan
    Inherits sys_InheritsForm.Template_4


#Region "Goi y du lieu cho control"
#End Region

#Region "Phuong thuc Select du lieu"

#End Region

#Region "Cac ham insert du lieu"
    ''' <summary>
    ''' In Addnew mode it first picks an unused invoice code, then inserts the header alone to get
    ''' its identity, then rewrites all four tables under the combined ID. In Edit mode it only
    ''' restamps child rows and updates. When InHoaDon is True and the header status is not 2,
    ''' aaTangCounter is also called.
    ''' </summary>
    Private Sub LuuHoaDon_Tmp(Optional ByVal InHoaDon As Boolean = False)
        Dim tIn As DataTable
        Dim tOut As DataTable
        Dim idem As Integer
        Try
            ' The save date and time are stamped only when the invoice is new, so editing keeps
            ' the original stamps.
            If mode = CStatus_Form.Status_Form.Addnew Then
                dtInfo.Rows(0)("Field3") = Date.Now
                dtInfo.Rows(0)("Field5") = Format(Date.Now, "HH:mm:ss")

                obj.BeginTransaction()
                ' Allows six attempts to find a free code. If all six collide, the loop ends
                ' without Exit For and the save goes on with the last code tried.
                For idem = 0 To 5
                    aaGetMaDVCS()

                    obj.Add_NewCommand("Select top 1 * from S04T_HOADONBAN_INFO_tmp where ID1 = @ID1", CmdType.text)
                    obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID1.aaText)
                    tIn = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

                    If tIn.Rows.Count > 0 Then
                        aaTangMaDVCS()
                    ElseIf tIn.Rows.Count = 0 Then
                        ' The permanent table is checked only once the temporary table has no row
                        ' for txtID1, and this check uses txtID2 as the key.
                        obj.Add_NewCommand("Select top 1 * from S04T_HOADONBAN_INFO where ID1 = @ID1", CmdType.text)
                        obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, txtID2.aaText)
                        tOut = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
                        If tOut.Rows.Count > 0 Then
                            aaTangMaDVCS()
                        Else
                            ' The code is free in both tables, so it is kept.
                            Exit For
                        End If
                    End If
                Next

                obj.CommitTransaction()
            End If

            GetDataControl()

            ' A return header with no return lines is removed from the table outright, so the
            ' later update of dtReturnInfo has no header to write.
            If dtReturnItem.Rows.Count = 0 Then
                dtReturnInfo.Rows.Clear()
            End If

            dtInfo.Rows(0)("Huy") = 0
            dtInfo.Rows(0)("SiLe") = 1
            ' Nothing is written at all when the header's ID1 is blank.
            If dtInfo.Rows(0)("ID1").ToString.Trim.Length > 0 Then
                If mode = CStatus_Form.Status_Form.Addnew Then
                    obj.BeginTransaction()

                    obj.Add_NewCommand("select * from S04T_HOADONBAN_INFO_tmp", CmdType.text)
                    obj.UpdateTable(obj.Get_NewCommand, dtInfo)

                    ' @@IDENTITY is read on the same transaction as the insert, so it returns the
                    ' IDTuTang of the header row just added.
                    obj.Add_NewCommand("select @@IDENTITY", CmdType.text)
                    intIDTuTang = obj.ExecCommand_Scalar(obj.Get_NewCommand)
                    obj.CommitTransaction()

                    obj.BeginTransaction()
                    obj.Add_NewCommand("Select top 1 * from S04T_HOADONBAN_INFO_tmp where IDTuTang = @IDTuTang", CmdType.text)
                    obj.Add_MyParametersCommand("@IDTuTang", SqlDbType.BigInt, intIDTuTang)
                    ' dtInfo is replaced by the stored row, so it now carries IDTuTang. The update
                    ' below then changes this row instead of inserting a second header.
                    dtInfo = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

                    aaGetMaDVCS()
                    aaGetCounter()

                    ' Makes the code unique by appending the identity. For example, ID1 "HD001"
                    ' with IDTuTang 57 becomes "HD001_57", and every child row is stamped with
                    ' this value.
                    txtID1.aaText = dtInfo.Rows(0)("ID1") + "_" + dtInfo.Rows(0)("IDTuTang").ToString
                    dtInfo.Rows(0)("ID1") = txtID1.aaText
                    dtInfo.Rows(0)("ID2") = txtID2.aaText


                    ' Deleted rows are skipped because writing a field of a deleted DataRow
                    ' throws.
                    For Each drItem As DataRow In dtItem.Rows

                        If drItem.RowState <> DataRowState.Deleted And drItem.RowState <> DataRowState.Detached Then
                            drItem("ID1") = txtID1.aaText
                            drItem("Huy") = 0

                        End If
                    Next


                    For Each drItem As DataRow In dtReturnItem.Rows

                        If drItem.RowState <> DataRowState.Deleted And drItem.RowState <> DataRowState.Detached Then
                            drItem("ID1") = txtID1.aaText
                            drItem("Huy") = 0
                        End If
                    Next


                    ' The return header, when present, takes the invoice code and the invoice's
                    ' area and table.
                    If dtReturnInfo.Rows.Count > 0 Then
                        dtReturnInfo.Rows(0)("ID1") = txtID1.aaText
                        dtReturnInfo.Rows(0)("MaKV") = dtInfo.Rows(0)("MaKV")
                        dtReturnInfo.Rows(0)("MaBan") = dtInfo.Rows(0)("MaBan")
                    End If


                    ' Headers are written before their lines, for both the invoice and the return
                    ' slip.
                    obj.Add_NewCommand("select * from S04T_HOADONBAN_INFO_tmp", CmdType.text)
                    obj.UpdateTable(obj.Get_NewCommand, dtInfo)

                    obj.Add_NewCommand("select * from S04T_HOADONBAN_ITEM_tmp", CmdType.text)
                    obj.UpdateTable(obj.Get_NewCommand, dtItem)

                    obj.Add_NewCommand("select * from S04T_PhieuTraHangKH_INFO_tmp", CmdType.text)
                    obj.UpdateTable(obj.Get_NewCommand, dtReturnInfo)

                    obj.Add_NewCommand("select * from S04T_PhieuTraHangKH_ITEM_tmp", CmdType.text)
                    obj.UpdateTable(obj.Get_NewCommand, dtReturnItem)

                    ' The unit code is advanced here after use, just as the collision loop
                    ' advances it past a code that is already taken.
                    aaTangMaDVCS()

                    ' Status 0 paints the selected table cell with cs1.
                    SetColorTable(iTableRow, iTableCol, 0)

                    ' The counter moves only for a printed save, and never when the header status
                    ' is 2.
                    If dtInfo.Rows(0)("TrangThai") <> 2 Then
                        If InHoaDon = True Then
                            aaTangCounter()
                        End If

                    End If

                    obj.CommitTransaction()


                ElseIf mode = CStatus_Form.Status_Form.Edit Then


                    ' In Edit mode the header already has its final ID1, so the child rows are
                    ' restamped and no identity lookup is done.
                    For Each drItem As DataRow In dtItem.Rows

                        If drItem.RowState <> DataRowState.Deleted And drItem.RowState <> DataRowState.Detached Then
                            drItem("ID1") = txtID1.aaText
                            drItem("Huy") = 0
                        End If
                    Next

                    For Each drItem As DataRow In dtReturnItem.Rows

                        If drItem.RowState <> DataRowState.Deleted And drItem.RowState <> DataRowState.Detached Then
                            drItem("ID1") = txtID1.aaText
                            drItem("Huy") = 0
                        End If
                    Next


                    If dtReturnInfo.Rows.Count > 0 Then
                        dtReturnInfo.Rows(0)("ID1") = txtID1.aaText
                        dtReturnInfo.Rows(0)("MaKV") = dtInfo.Rows(0)("MaKV")
                        dtReturnInfo.Rows(0)("MaBan") = dtInfo.Rows(0)("MaBan")
                    End If

                    ' Here the transaction opens only after all rows are prepared, and it wraps
                    ' just the four updates.
                    obj.BeginTransaction()

                    obj.Add_NewCommand("select * from S04T_HOADONBAN_INFO_tmp", CmdType.text)
                    obj.UpdateTable(obj.Get_NewCommand, dtInfo)

                    obj.Add_NewCommand("select * from S04T_HOADONBAN_ITEM_tmp", CmdType.text)
                    obj.UpdateTable(obj.Get_NewCommand, dtItem)

                    obj.Add_NewCommand("select * from S04T_PhieuTraHangKH_INFO_tmp", CmdType.text)
                    obj.UpdateTable(obj.Get_NewCommand, dtReturnInfo)

                    obj.Add_NewCommand("select * from S04T_PhieuTraHangKH_ITEM_tmp", CmdType.text)
                    obj.UpdateTable(obj.Get_NewCommand, dtReturnItem)
                    If dtInfo.Rows(0)("TrangThai") <> 2 Then
                        If InHoaDon = True Then
                            aaTangCounter()
                        End If
                    End If
                    obj.CommitTransaction()

                End If


            End If

        Catch ex As Exception
            ' In Addnew mode the first header insert was already committed above, so rolling back
            ' here does not remove that row.
            obj.RollBackTransaction()
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Brings the form back in line with what was stored after a save. When ToMauBan is True, it
    ''' also repaints the saved table with the header's status.
    ''' </summary>
    Private Sub LuuHoaDon_Tmp_AfterSave(Optional ByVal ToMauBan As Boolean = False)
        mode = CStatus_Form.Status_Form.Edit
        GetData(txtID1.aaText, dtInfo, dtItem, dtReturnInfo, dtReturnItem, 0)
        ' Redraw stays off while both grids are rebound and formatted, and is turned back on once
        ' they are ready.
        gItem.Redraw = False
        gReturn.Redraw = False
        gItem.DataSource = dtItem
        gReturn.DataSource = dtReturnItem

        FormatGrid_Item()
        FormatGrid_Return()

        ' Moves the selection to the last item row.
        gItem.Row = gItem.Rows.Count - 1

        gReturn.Redraw = True
        gItem.Redraw = True

        If ToMauBan = True Then
            If dtInfo.Rows.Count > 0 Then
                ToMau01BanTrenLuoi(dtInfo.Rows(0)("MaKV"), dtInfo.Rows(0)("MaBan"), dtInfo.Rows(0)("TrangThai"))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Rows start at 1 so that the header row at 0 is skipped. Status 1 is painted red and status 2
    ''' blue; other statuses keep their current colour, and every row is set to height 24.
    ''' </summary>
    Private Sub FillColorGridItem()
        Try
            For i As Integer = 1 To gItem.Rows.Count - 1
                If gItem.Item(i, "TrangThai") = 1 Then
                    gItem.Rows(i).StyleNew.ForeColor = Color.Red
                ElseIf gItem.Item(i, "TrangThai") = 2 Then
                    gItem.Rows(i).StyleNew.ForeColor = Color.Blue
                End If
                gItem.Rows(i).Height = 24
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Lines are deleted before the header, in one transaction. A Nothing code is sent as an empty
    ''' string.
    ''' </summary>
    Public Sub DeleteHoaDonBan(ByVal ID1 As String)
        Try
            obj.BeginTransaction()

            obj.Add_NewCommand("delete S04T_HOADONBAN_ITEM_tmp where ID1 = @ID1", CmdType.text)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, If(ID1, ""))
            obj.ExecCommand_Scalar(obj.Get_NewCommand)

            obj.Add_NewCommand("delete S04T_HOADONBAN_INFO_tmp where ID1 = @ID1", CmdType.text)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, If(ID1, ""))
            obj.ExecCommand_Scalar(obj.Get_NewCommand)

            obj.CommitTransaction()
        Catch ex As Exception
            obj.RollBackTransaction()
            Throw ex
        End Try
    End Sub


#End Region

#Region "Code chuc nang form"
    ''' <summary>
    ''' Status -1, 0, 1 and 2 map to cs4, cs1, cs2 and cs3; 100 and any other value leave the cell
    ''' unchanged.
    ''' </summary>
    Private Sub SetColorTable(ByVal rowSelect As Integer, ByVal colSelect As Integer, ByVal status As Integer)
        Try
            gTable.Redraw = False
            If status = -1 Then gTable.SetCellStyle(rowSelect, colSelect, cs4)
            If status = 0 Then gTable.SetCellStyle(rowSelect, colSelect, cs1)
            If status = 1 Then gTable.SetCellStyle(rowSelect, colSelect, cs2)
            If status = 2 Then gTable.SetCellStyle(rowSelect, colSelect, cs3)
            If status = 100 Then ' Table da duoc chuyen
            End If
            gTable.Redraw = True

            ' The highlight takes the current cell's back colour, so a selected table still shows
            ' its status colour. This is done only when the selection is outside the header row
            ' and column.
            If gTable.Row > 0 And gTable.Col > 0 Then
                gTable.Styles.Highlight.BackColor = gTable.GetCellStyle(gTable.Row, gTable.Col).BackColor
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Colours every booked table returned by GetList_BanDaDat. It does this by finding the grid
    ''' row for the table's area, then the column holding the table code.
    ''' </summary>
    Private Sub ToMauBanTrenLuoi()
        Dim tblList As DataTable
        Dim i, k, idemA, idemB As Integer
        Dim MaKV As String
        Dim MaBan As String
        Try
            tblList = GetList_BanDaDat()

            For idemA = 0 To tblList.Rows.Count - 1
                MaBan = tblList.Rows(idemA)("MaBan")
                MaKV = tblList.Rows(idemA)("MaKV")
                ' TrangThai passes through Decimal into the Integer k, so any fraction is rounded
                ' before it reaches SetColorTable.
                k = CType(tblList.Rows(idemA)("TrangThai"), Decimal)
                ' find find row store column store

                For idemB = 0 To gTable.Rows.Count - 1
                    If Not gTable.Rows(idemB).IsNode Then
                        If Not IsDBNull(gTable.Item(idemB, "MaKV")) AndAlso gTable.Item(idemB, "MaKV").ToString() <> String.Empty Then
                            If MaKV = gTable.Item(idemB, "MaKV") Then
                                ' Table codes are searched from column 3 onward.
                                For i = 3 To gTable.Cols.Count - 1
                                    If Not IsDBNull(gTable.Item(idemB, i)) AndAlso gTable.Item(idemB, i).ToString() <> String.Empty Then
                                        If MaBan = gTable.Item(idemB, i) Then
                                            SetColorTable(idemB, i, k)
                                            ' This leaves only the column loop, so any later rows
                                            ' with the same area are still searched.
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If

                        End If
                    End If

                Next
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same search as ToMauBanTrenLuoi for a single table. Rows start at Rows.Fixed, which skips
    ''' the fixed header rows.
    ''' </summary>
    Private Sub ToMau01BanTrenLuoi(ByVal MaKV As String, ByVal MaBan As String, ByVal Status As Integer)

        Dim idemB, idemC As Integer
        Try
            For idemB = gTable.Rows.Fixed To gTable.Rows.Count - 1
                If Not gTable.Rows(idemB).IsNode AndAlso Not IsDBNull(gTable.Item(idemB, "MaKV")) AndAlso gTable.Item(idemB, "MaKV").ToString <> String.Empty AndAlso MaKV = gTable.Item(idemB, "MaKV") Then
                    For idemC = 3 To gTable.Cols.Count - 1
                        If Not IsDBNull(gTable.Item(idemB, idemC)) AndAlso gTable.Item(idemB, idemC).ToString <> String.Empty AndAlso MaBan = gTable.Item(idemB, idemC) Then
                            SetColorTable(idemB, idemC, Status)
                            Exit For
                        End If
                    Next

                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Runs the print procedure for hourly charges with the invoice code, the language and the
    ''' reprint flag, which defaults to 0, and returns its table.
    ''' </summary>
    Public Function GetData_TienGio(ByVal ID1 As String, ByVal lang As String, Optional ByVal Reprint As Integer = 0) As DataTable
        Try
            Dim dt As DataTable
            obj.Add_NewCommand("S04S_GetData_TienGio_Print", CmdType.proc)
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.Add_MyParametersCommand("@lang", SqlDbType.NVarChar, lang)
            obj.Add_MyParametersCommand("@Reprint", SqlDbType.Int, Reprint)
            dt = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            GetData_TienGio = dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds dtTinhGio1 from scratch on each call and copies in only the TienGio and TienGio2
    ''' lines.
    ''' </summary>
    Private Sub LaydtTinhTienGio(ByVal dtTienGio As DataTable)
        Try
            Dim drTinhTien() As DataRow = dtTienGio.Select("DishID = 'TienGio' or DishID = 'TienGio2'")
            Dim drItem As DataRow
            dtTinhGio1.Columns.Clear()
            dtTinhGio1.Rows.Clear()
            dtTinhGio1.Columns.Add("MaHang")
            dtTinhGio1.Columns.Add("TenHang")
            dtTinhGio1.Columns.Add("SoLuong", GetType(Double))
            dtTinhGio1.Columns.Add("GiaBan", GetType(Double))
            dtTinhGio1.Columns.Add("CK", GetType(Double))
            dtTinhGio1.Columns.Add("TienCK", GetType(Double))
            dtTinhGio1.Columns.Add("ThanhTien", GetType(Double))
            dtTinhGio1.Columns.Add("GioVao")
            dtTinhGio1.Columns.Add("GioRa")
            dtTinhGio1.Columns.Add("SoGio")
            Dim arrTienGio() As String
            If drTinhTien.Length > 0 Then
                For i As Integer = 0 To drTinhTien.Length - 1
                    drItem = dtTinhGio1.NewRow()
                    drItem("MaHang") = drTinhTien(i)("DishID")
                    drItem("TenHang") = drTinhTien(i)("DishName")
                    drItem("SoLuong") = drTinhTien(i)("Qty")
                    drItem("GiaBan") = drTinhTien(i)("Price")
                    drItem("CK") = drTinhTien(i)("Discount")
                    drItem("TienCK") = drTinhTien(i)("DiscAmount")
                    drItem("ThanhTien") = drTinhTien(i)("Amount")
                    ' Note is split into times and hours. For example, "18:00->20:30,2.5" gives
                    ' GioVao "18:00", GioRa "20:30" and SoGio "2.5". A Note without both commas
                    ' throws an index error, which is rethrown.
                    arrTienGio = drTinhTien(i)("Note").ToString().Split(",")
                    Dim arrGioVaoRa() As String = arrTienGio(0).Replace("->", ",").Split(",")
                    drItem("GioVao") = arrGioVaoRa(0)
                    drItem("GioRa") = arrGioVaoRa(1)
                    drItem("SoGio") = arrTienGio(1)
                    dtTinhGio1.Rows.Add(drItem)
                Next

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty string when saving may go ahead; otherwise it returns one message line for
    ''' each failed check.
    ''' </summary>
    Private Function CheckDataBeforeToSave() As String
        Dim s As String = ""
        If dtItem.Rows.Count = 0 And dtReturnItem.Rows.Count = 0 Then
            s += "Bạn chưa chọn món, không được lưu phiếu thanh toán!" + vbCrLf
        End If

        ' Any item still at status 0 or 1 blocks the save.
        If dtItem.Select("TrangThai = 0 or TrangThai = 1").Length > 0 Then
            s += "Bạn chưa in phiếu thanh toán!" + vbCrLf
        End If

        If txtID1.aaText = "" Then
            s += "Mã phiếu không được để trống!" + vbCrLf
        End If

        If cboLoaiThanhToan.aaValueCode = "" Then
            s += "Bạn chưa chọn loại thanh toán!" + vbCrLf
        End If

        Return s
    End Function
End Class
