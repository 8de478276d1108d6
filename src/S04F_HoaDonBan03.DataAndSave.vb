' Loads and formats the dish menu grid, loads a sale invoice into its item and return grids, and
' saves the invoice in two stages. The form holds four tables: header (dtInfo), items (dtItem),
' return header (dtReturn_Info) and return items (dtReturn_Item). SaveInvoiceTemp writes them to
' the _tmp tables, and AfterToSave_InvoiceTemp then reloads them in one of three ways. SaveInvoice
' copies the tables and hands them to SaleInvoice_Goc, which inserts them into the final tables
' and deletes the _tmp rows for the same ID1 in one transaction. Both save stages run on the
' shared obj connection and roll back on error.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports sys_ConData.sys_ConData
Imports sys_Utility.sys_Utility
Imports sys_InheritsForm.Template_4

Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

#Region "Khai báo biến"

#End Region

    ''' <summary>
    ''' Binds the dish and dish-group list to gDish as a tree and applies the saved layout. It
    ''' merges group rows and restyles leaf rows, with drawing turned off until the end.
    ''' </summary>
    Sub SetupGridDish()
        Try
            dtDish = GetList_DishAndDishGroup(lg)

            gDish.Redraw = False
            gDish.DataSource = dtDish
            gDish.SelectionMode = SelectionModeEnum.Cell
            gDish.ExtendLastCol = True

            gDish.Tree.Style = TreeStyleFlags.SimpleLeaf

            ' Tree lines and node outlines are drawn in column 1, so column 0 stays free for the
            ' row numbers written below.
            gDish.Tree.Column = 1

            gDish.Styles.Normal.Border.Style = BorderStyleEnum.Raised
            gDish.Styles.Normal.Trimming = StringTrimming.EllipsisCharacter

            Dim c As CellStyle
            With gDish
                c = .Styles(CellStyleEnum.GrandTotal)

                c = .Styles(CellStyleEnum.Subtotal0)

                c.BackColor = Color.White
                c.ForeColor = Color.Black
                c.Font = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
            End With

            Try
                ' Layout errors are caught separately, so a bad saved format only shows a message
                ' and the rest of the grid setup still runs.
                SetFormatGrid(gDish, "S04F_HoaDonBan.gDish", lg)

                ' Numbering starts at row 2 with the value j - 1, so row 2 shows 1 and row 3 shows
                ' 2.
                For j As Integer = 2 To gDish.Rows.Count - 1
                    gDish(j, 0) = j - 1
                Next
                ' Columns with a saved width of 0 to 2 are collapsed to 0. A negative width is
                ' left as it is because of the >= 0 test.
                For j As Integer = 1 To gDish.Cols.Count - 1
                    If gDish.Cols(j).Width >= 0 And gDish.Cols(j).Width < 3 Then
                        gDish.Cols(j).Width = 0
                    End If
                Next
            Catch ex As Exception
                MsgBox("Không lấy được định dạng lưới!")
            End Try

            gDish.Cols.Fixed = 1

            ' For each level-0 node, MaNhom is filled from the rows that follow, up to the next
            ' level-0 node. Each row overwrites it, so the TenNhom of the last row before the next
            ' group is the value kept.
            For Each r As Row In gDish.Rows

                Dim i As Integer
                Dim s As String = ""
                If r.IsNode Then
                    If r.Node.Level = 0 Then
                        Dim DM1 As String = ""
                        Dim DM2 As String = ""
                        For i = r.Index + 1 To gDish.Rows.Count - 1
                            Dim rChild As Row = gDish.Rows(i)
                            If rChild.IsNode Then
                                If rChild.Node.Level = 0 Then
                                    Exit For
                                End If
                            End If
                            r.Item("MaNhom") = rChild.Item("TenNhom")
                        Next
                    End If
                End If


            Next

            ' Clearing the current row and turning sorting off keeps the tree order. Without this,
            ' sorting could separate items from their group rows.
            gDish.Row = -1
            gDish.AllowSorting = AllowSortingEnum.None
            gDish.SelectionMode = SelectionModeEnum.RowRange
            gDish.Cols("MaNhom").Width = 10
            gDish.Cols("MaNhom").Caption = ""
            gDish.Cols("TenNhom").Visible = False
            gDish.Cols("STTu").Visible = False
            gDish.Cols("MayIn").Visible = False
            gDish.Cols("TenHang").Width = 180

            ''---Thực hiện trộn cột
            With gDish
                ' With AllowMergingEnum.Nodes, only node rows merge their cells. Setting
                ' AllowMerging on every column and row makes those rows eligible.
                .AllowMerging = AllowMergingEnum.Nodes
                For i As Integer = 1 To .Cols.Count - 1
                    .Cols(i).AllowMerging = True
                Next

                For i As Integer = 0 To .Rows.Count - 1
                    .Rows(i).AllowMerging = True
                Next

            End With

            Dim cs0 As CellStyle = gDish.Styles.Add("cs0")

            cs0.BackColor = Color.AliceBlue

            Dim csb As CellStyle = gDish.Styles.Add("csb")

            ' csb draws its text in a transparent colour, so column 1 of leaf rows keeps its value
            ' but shows only the AliceBlue background.
            csb.ForeColor = Color.Transparent
            csb.BackColor = Color.AliceBlue

            For i As Integer = gDish.Rows.Fixed To gDish.Rows.Count - 1
                For j As Integer = gDish.Cols.Fixed To gDish.Cols.Count - 1
                    ' Node rows are skipped, so only leaf rows get these styles. Every row, node
                    ' or leaf, still gets a height of 24.
                    If Not gDish.Rows(i).IsNode Then
                        gDish.SetCellStyle(i, j, cs0)
                        gDish.SetCellStyle(i, 1, csb)
                    End If
                Next

                gDish.Rows(i).Height = 24
            Next

            gDish.Styles.EmptyArea.BackColor = Color.Transparent

            gDish.Redraw = True

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Fills the four invoice tables for ID1, then binds the item and return grids to them and
    ''' reformats each one.
    ''' </summary>
    Sub LoadData(ByVal ID1 As String)
        Try
            GetData_SaleInvoice(ID1, lg, dtInfo, dtItem, dtReturn_Info, dtReturn_Item)

            gItem.Redraw = False
            gItem.DataSource = dtItem
            FormatGrid_Item()
            gItem.Redraw = True

            gReturn.Redraw = False
            gReturn.DataSource = dtReturn_Item
            FormatGrid_Return()
            gReturn.Redraw = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Saves the open invoice to the _tmp tables. A new header gets a fresh identity and may get a
    ''' suffixed ID1. When InHoaDon is True and TrangThai is not 2, aaTangCounter is called inside
    ''' the same transaction.
    ''' </summary>
    Private Sub SaveInvoiceTemp(Optional ByVal InHoaDon As Boolean = False)
        Dim add = False
        Dim row_item, row_Return_Item, row_item_1, row_Return_Item_1 As DataRow

        Try

            add = False
            ' And binds tighter than Or in VB, so this reads as (Added And items > 0) Or (Added
            ' And chkTinhGio checked). A new header with no items is saved as new only when the
            ' hour box is checked.
            If dtInfo.Rows(0).RowState = DataRowState.Added And dtItem.Rows.Count > 0 Or dtInfo.Rows(0).RowState = DataRowState.Added And chkTinhGio.Checked Then
                dtInfo.Rows(0)("Field3") = Now
                dtInfo.Rows(0)("Field5") = Format(Now, "HH:mm:ss")
                add = True
            Else
                add = False
            End If

            ' Form control values are copied into drInfo before any ID1 test, so the text typed
            ' into txtID1 decides whether anything is saved.
            GetControlText(drInfo, Me)

            Try

                ' With no return items, the return header rows are dropped. Rows.Clear does not
                ' mark them Deleted, so UpdateTable sends no DELETE for them.
                If dtReturn_Item.Rows.Count = 0 Then dtReturn_Info.Rows.Clear()

                dtInfo.Rows(0)("Huy") = 0
                dtInfo.Rows(0)("SiLe") = 1

                ' A blank ID1 skips every database step, and no transaction is opened.
                If dtInfo.Rows(0)("ID1").ToString.Trim.Length > 0 Then

                    If add Then

                        obj.BeginTransaction()
                        obj.Add_NewCommand("select * from S04T_HOADONBAN_INFO_tmp")
                        obj.UpdateTable(obj.Get_NewCommand(), dtInfo)
                        ' @@IDENTITY returns the last identity made on this connection, so it must
                        ' run straight after the header insert in the same transaction.
                        obj.Add_NewCommand("select @@IDENTITY")
                        intIDTuTang = obj.ExecCommand_Scalar(obj.Get_NewCommand())
                        obj.CommitTransaction()
                        obj.BeginTransaction()
                        ' Reloading the header by IDTuTang gives a table whose row holds database
                        ' values in the Unchanged state. The ID1 and ID2 edits below are then sent
                        ' as an UPDATE, not a second INSERT.
                        obj.Add_NewCommand("Select * from S04T_HOADONBAN_INFO_tmp where IDTuTang = @IDTuTang")
                        obj.Add_MyParametersCommand("@IDTuTang", SqlDbType.BigInt, intIDTuTang)
                        dtInfo = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
                        If dtInfo.Rows.Count > 0 Then
                            drInfo = dtInfo.Rows(0)
                        End If
                        If f_CT Then
                            aaGetMaDVCS()
                            aaGetCounter()
                            ' The identity is appended to the code. With txtID1 "HD01" and
                            ' identity 57, ID1 becomes "HD01_57". That value is then copied into
                            ' every child row below.
                            txtID1.aaText &= "_" & intIDTuTang.ToString
                            dtInfo.Rows(0)("ID1") = txtID1.aaText
                            dtInfo.Rows(0)("ID2") = txtID2.aaText
                        End If

                        ' Deleted and detached rows are skipped because their fields cannot be
                        ' written. Every other item row gets the header's ID1 and Huy = 0.
                        For Each row_item In dtItem.Rows
                            If Not row_item.RowState = DataRowState.Deleted And Not row_item.RowState = DataRowState.Detached Then
                                row_item("ID1") = txtID1.aaText
                                row_item("Huy") = 0
                            End If
                        Next

                        'Table Return
                        For Each row_Return_Item In dtReturn_Item.Rows
                            If Not row_Return_Item.RowState = DataRowState.Deleted _
                            And Not row_Return_Item.RowState = DataRowState.Detached Then
                                row_Return_Item("ID1") = txtID1.aaText
                                row_Return_Item("Huy") = 0
                            End If
                        Next

                        'Cập nhật lại hóa đơn trả lại.
                        If dtReturn_Info.Rows.Count > 0 Then
                            ' The return header takes the invoice's ID1, area and table codes, so
                            ' it can be found with the invoice under the same keys.
                            dtReturn_Info.Rows(0)("ID1") = txtID1.aaText
                            dtReturn_Info.Rows(0)("MaKV") = dtInfo.Rows(0)("MaKV")
                            dtReturn_Info.Rows(0)("MaBan") = dtInfo.Rows(0)("MaBan")
                        End If

                        ' All four tables are written inside the second transaction. If any write
                        ' fails, the header ID1 change is rolled back together with the child
                        ' rows.
                        obj.Add_NewCommand("select * from S04T_HOADONBAN_INFO_tmp")
                        obj.UpdateTable(obj.Get_NewCommand(), dtInfo)

                        obj.Add_NewCommand("select * from S04T_HOADONBAN_ITEM_tmp")
                        obj.UpdateTable(obj.Get_NewCommand(), dtItem)

                        obj.Add_NewCommand("select * from S04T_PhieuTraHangKH_INFO_tmp")
                        obj.UpdateTable(obj.Get_NewCommand(), dtReturn_Info)

                        obj.Add_NewCommand("select * from S04T_PhieuTraHangKH_ITEM_tmp")
                        obj.UpdateTable(obj.Get_NewCommand(), dtReturn_Item)

                        ' aaTangMaDVCS and the table colour change run only when ID1 got the
                        ' identity suffix. f_CT is then cleared, so a later save does not repeat
                        ' them.
                        If f_CT Then
                            aaTangMaDVCS()
                            f_CT = False
                            SetColorTable(RowTable, ColTable, 0)
                        End If

                        ''YC 28/08/2017: Nếu không nhấn vào button thanh toán
                        ''thì cũng thực hiện tăng counter.
                        If dtInfo.Rows(0)("TrangThai") <> 2 Then
                            If InHoaDon Then
                                aaTangCounter()
                            End If
                        End If

                        obj.CommitTransaction()

                    ElseIf Not add Then
                        ' An existing header takes the same steps, apart from getting a new
                        ' identity or ID1 suffix. The header is written first, while the child
                        ' rows still take ID1 from txtID1.
                        obj.BeginTransaction()

                        obj.Add_NewCommand("select * from S04T_HOADONBAN_INFO_tmp")
                        obj.UpdateTable(obj.Get_NewCommand(), dtInfo)


                        For Each row_item_1 In dtItem.Rows
                            If Not row_item_1.RowState = DataRowState.Deleted And Not row_item_1.RowState = DataRowState.Detached Then
                                row_item_1("ID1") = txtID1.aaText
                                row_item_1("Huy") = 0
                            End If
                        Next

                        'Table Return
                        For Each row_Return_Item_1 In dtReturn_Item.Rows
                            If Not row_Return_Item_1.RowState = DataRowState.Deleted _
                            And Not row_Return_Item_1.RowState = DataRowState.Detached Then
                                row_Return_Item_1("ID1") = txtID1.aaText
                                row_Return_Item_1("Huy") = 0
                            End If
                        Next

                        'Cập nhật lại hóa đơn trả lại.
                        If dtReturn_Info.Rows.Count > 0 Then
                            dtReturn_Info.Rows(0)("ID1") = txtID1.aaText
                            dtReturn_Info.Rows(0)("MaKV") = dtInfo.Rows(0)("MaKV")
                            dtReturn_Info.Rows(0)("MaBan") = dtInfo.Rows(0)("MaBan")
                        End If

                        obj.Add_NewCommand("select * from S04T_HOADONBAN_ITEM_tmp")
                        obj.UpdateTable(obj.Get_NewCommand(), dtItem)

                        obj.Add_NewCommand("select * from S04T_PhieuTraHangKH_INFO_tmp")
                        obj.UpdateTable(obj.Get_NewCommand(), dtReturn_Info)

                        obj.Add_NewCommand("select * from S04T_PhieuTraHangKH_ITEM_tmp")
                        obj.UpdateTable(obj.Get_NewCommand(), dtReturn_Item)

                        ''YC 28/08/2017: Nếu không nhấn vào button thanh toán
                        ''thì cũng thực hiện tăng counter.
                        If dtInfo.Rows(0)("TrangThai") <> 2 Then
                            ' The counter rule is the same as for a new header: it is called only
                            ' when printing is asked for and TrangThai is not 2.
                            If InHoaDon Then
                                aaTangCounter()
                            End If
                        End If

                        obj.CommitTransaction()

                    End If

                End If

            Catch ex As Exception
                ' A failure in the database steps is rolled back here and rethrown, so the
                ' caller gets the error and the form keeps its unsaved tables.
                obj.RollBackTransaction()
                Throw ex
            End Try
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the form after a temp save. Type 0 reloads only the header, type 1 reloads the
    ''' header and return tables, and any other value reloads all four tables and rebinds both
    ''' grids.
    ''' </summary>
    Private Sub AfterToSave_InvoiceTemp(ByVal type As Integer)
        Try
            ' This check must run before any Rows(0) access. With no header or no items, nothing
            ' is reloaded.
            If dtInfo.Rows.Count = 0 Or dtItem.Rows.Count = 0 Then Exit Sub

            If type = 0 Then


                Dim dt1 As New DataTable
                Dim dt2 As New DataTable
                Dim dt3 As New DataTable
                ' dt1, dt2 and dt3 are throwaway targets, so only the header is replaced, and the
                ' grids keep their current tables.
                GetData_SaleInvoice_Temp(dtInfo.Rows(0)("MaBan"), dtInfo.Rows(0)("MaKV"), lg, dtInfo, dt1, dt2, dt3)

                If dtInfo.Rows.Count > 0 Then
                    drInfo = dtInfo.Rows(0)
                End If

                ' Accepting changes marks the rows already saved as Unchanged, so the next temp
                ' save does not insert them again.
                dtItem.AcceptChanges()
                dtReturn_Item.AcceptChanges()

            ElseIf type = 1 Then
                Dim dt1 As New DataTable
                GetData_SaleInvoice_Temp(dtInfo.Rows(0)("MaBan"), dtInfo.Rows(0)("MaKV"), lg, dtInfo, dt1, dtReturn_Info, dtReturn_Item)

                If dtInfo.Rows.Count > 0 Then
                    drInfo = dtInfo.Rows(0)
                End If

                dtItem.AcceptChanges()
                ' dtReturn_Item may now hold a different table, so gReturn is rebound and
                ' reformatted.
                gReturn.DataSource = dtReturn_Item
                FormatGrid_Return()

            Else

                GetData_SaleInvoice_Temp(dtInfo.Rows(0)("MaBan"), dtInfo.Rows(0)("MaKV"), lg, dtInfo, dtItem, dtReturn_Info, dtReturn_Item)

                If dtInfo.Rows.Count > 0 Then
                    drInfo = dtInfo.Rows(0)
                End If

                gItem.Redraw = False
                gItem.DataSource = dtItem
                FormatGrid_Item()
                ' The item grid cursor moves to the last row after the full reload.
                gItem.Row = gItem.Rows.Count - 1
                gItem.Redraw = True

                gReturn.Redraw = False
                gReturn.DataSource = dtReturn_Item
                FormatGrid_Return()
                gReturn.Redraw = True
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Finalises the open invoice by moving it from the _tmp tables into the final tables, then
    ''' clears the form for a new invoice.
    ''' </summary>
    Sub SaveInvoice()
        Dim datInfo, datItem, datReturnInfo, datReturnItem As DataTable
        Dim r, row_info, row_item, row_return_info, row_return_item As DataRow
        Try

            ' When Field3 holds a date, it becomes the creation and posting date of both the
            ' invoice and its return header.
            If IsDate(dtInfo.Rows(0)("Field3")) Then
                dtInfo.Rows(0)("NgayLap") = CDate(dtInfo.Rows(0)("Field3"))
                dtInfo.Rows(0)("NgayHT") = CDate(dtInfo.Rows(0)("Field3"))

                If dtReturn_Info.Rows.Count > 0 Then
                    dtReturn_Info.Rows(0)("NgayLap") = CDate(dtInfo.Rows(0)("Field3"))
                    dtReturn_Info.Rows(0)("NgayHT") = CDate(dtInfo.Rows(0)("Field3"))
                End If

            End If

            ' Copies are saved so the form's tables stay untouched if SaleInvoice_Goc throws.
            datInfo = dtInfo.Copy
            datItem = dtItem.Copy
            datReturnItem = dtReturn_Item.Copy
            For Each r In datReturnItem.Rows
                r("ID1") = txtID1.aaText
            Next
            datReturnInfo = dtReturn_Info.Copy
            For Each r In datReturnInfo.Rows
                r("ID1") = txtID1.aaText
            Next

            ' AcceptChanges must come before SetAdded, because SetAdded works only on Unchanged
            ' rows. It also drops rows marked Deleted, so they are not carried over. Each
            ' remaining row is then inserted into the final tables, even if it was already saved
            ' to _tmp.
            datInfo.AcceptChanges()
            For Each row_info In datInfo.Rows
                row_info.SetAdded()
            Next
            datItem.AcceptChanges()
            For Each row_item In datItem.Rows
                row_item.SetAdded()
            Next
            datReturnItem.AcceptChanges()
            For Each row_return_item In datReturnItem.Rows
                row_return_item.SetAdded()
            Next

            datReturnInfo.AcceptChanges()
            For Each row_return_info In datReturnInfo.Rows
                row_return_info.SetAdded()
            Next

            SaleInvoice_Goc(datInfo, datItem, datReturnInfo, datReturnItem, txtID1.aaText)

            ' Clearing does not send deletes, because the _tmp rows were already removed in
            ' SaleInvoice_Goc. A single blank header row is added so that later code can use
            ' Rows(0) and drInfo.
            dtInfo.Rows.Clear()
            dtItem.Rows.Clear()
            dtReturn_Info.Rows.Clear()
            dtReturn_Item.Rows.Clear()
            gItem.DataSource = dtItem
            FormatGrid_Item()
            gReturn.DataSource = dtReturn_Item
            FormatGrid_Return()
            drInfo = dtInfo.NewRow()
            dtInfo.Rows.Add(drInfo)

            RefreshControl(Me)
            ' SetColorTable is called with -1 for the current table position after the save.
            SetColorTable(iRow, iCol, -1)
            MessageBox.Show("Lưu thành công!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the four tables into the final invoice and return tables, then deletes the _tmp rows
    ''' with the given ID1, all in one transaction. dtInfo_ must have at least one row.
    ''' </summary>
    Public Sub SaleInvoice_Goc(ByVal dtInfo_ As DataTable, ByVal dtItem_ As DataTable, ByVal dtReturn_Info_ As DataTable,
                               ByVal dtReturn_Item_ As DataTable, ByVal ID1 As String)
        Try
            Dim minIDMon As Integer = 0

            isHetLicense = False

            ' All inserts, deletes and any counter change commit together, or all roll back
            ' together.
            obj.BeginTransaction()

            ' An invoice with no items and TrangThai 1 takes its ID2 from aaGetCounter. Any return
            ' header gets the same ID2, and the counter is advanced before commit.
            If dtItem_.Rows.Count = 0 AndAlso dtInfo_.Rows(0)("TrangThai") = 1 Then
                aaGetCounter()
                dtInfo_.Rows(0)("ID2") = txtID2.aaText
                If dtReturn_Info_.Rows.Count > 0 Then dtReturn_Info_.Rows(0)("ID2") = txtID2.aaText
            End If

            obj.Add_NewCommand("select * from S04T_HOADONBAN_INFO")
            obj.UpdateTable(obj.Get_NewCommand(), dtInfo_)

            obj.Add_NewCommand("select * from S04T_HOADONBAN_ITEM")
            obj.UpdateTable(obj.Get_NewCommand(), dtItem_)

            obj.Add_NewCommand("select * from S04T_PhieuTraHangKH_INFO")
            obj.UpdateTable(obj.Get_NewCommand(), dtReturn_Info_)

            obj.Add_NewCommand("select * from S04T_PhieuTraHangKH_ITEM")
            obj.UpdateTable(obj.Get_NewCommand(), dtReturn_Item_)

            'xóa bảng tạm
            obj.Add_NewCommand("delete S04T_HOADONBAN_ITEM_tmp where ID1=@ID1")
            ' Each delete uses its own ID1 parameter and removes the _tmp rows that
            ' SaveInvoiceTemp stamped with the same ID1.
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand())

            obj.Add_NewCommand("delete S04T_HOADONBAN_INFO_tmp where ID1=@ID1")
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand())

            obj.Add_NewCommand("delete S04T_PhieuTraHangKH_ITEM_tmp where ID1=@ID1")
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand())

            obj.Add_NewCommand("delete S04T_PhieuTraHangKH_INFO_tmp where ID1=@ID1")
            obj.Add_MyParametersCommand("@ID1", SqlDbType.NVarChar, ID1)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand())

            ' The same test as above, so aaTangCounter runs only when aaGetCounter was used for
            ' this save.
            If dtItem_.Rows.Count = 0 AndAlso dtInfo_.Rows(0)("TrangThai") = 1 Then
                aaTangCounter()
            End If


            obj.CommitTransaction()
        Catch ex As Exception
            ' This method rolls back and rethrows, like SaveInvoiceTemp, so SaveInvoice stops
            ' before clearing the form.
            obj.RollBackTransaction()
            Throw ex
        End Try
    End Sub

End Class
