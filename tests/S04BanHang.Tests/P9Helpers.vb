''' <summary>Drives the screens of part 9 (wholesale invoice, invoice detail, split, end of shift,
''' filter dialogs) as a user would: private handlers, protected On... events and grid cells, plus
''' the seed of their data (area P9KV, customer P9KH, bills P9_*).</summary>
Public NotInheritable Class P9

    ''' <summary>Answers the next modal dialogs with a (through Ui.DialogHandler).</summary>
    Public Shared Sub OnDialog(ByVal a As Action(Of Form))
        ' Runs after the Ui timer's tick has returned, so that message boxes the answer opens are
        ' answered by the next ticks. A failure closes the dialog and shows in Ui.Messages.
        DialogHandler = Sub(d) d.BeginInvoke(Sub()
                                                 Try
                                                     a(d)
                                                 Catch ex As Exception
                                                     Messages.Add("dialog: " & ex.ToString())
                                                     d.Close()
                                                 End Try
                                             End Sub)
    End Sub

    ''' <summary>Types text into a cell of the grid and presses Enter; a search window the screen
    ''' opens on Enter takes its first row.</summary>
    Public Shared Sub Cell(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal col As String, ByVal text As String, Optional ByVal row As Integer = -1)
        OnDialog(Sub(d) Raise(d, "OnKeyDown", New KeyEventArgs(Keys.Enter)))
        g.StartEditing(If(row < 0, g.Row, row), g.Cols(col).Index)
        g.Editor.Text = text
        Raise(g.Editor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>Chooses the row with this code in the combo's list, as a user does.</summary>
    Public Shared Sub Pick(ByVal c As sg_Controls.sg_ComboTwoCol, ByVal code As String)
        Dim cb = c.Controls.OfType(Of ComboBox)().First()
        cb.SelectedIndex = Enumerable.Range(0, cb.Items.Count).First(Function(i) cb.Items(i).ToString() = code)
        Pump()
    End Sub

    ''' <summary>The open screen of type T (one a handler opened), or Nothing.</summary>
    Public Shared Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    ''' <summary>The tables frmReport (the report viewer stand-in) was given, by name; the viewer closes.</summary>
    Public Shared Function Report() As Dictionary(Of String, DataTable)
        Dim f = OpenForm(Of POSReport.frmReport)()
        Dim d = f.Controls.OfType(Of TabControl)().Single().TabPages.Cast(Of TabPage)().ToDictionary(Function(p) p.Text, Function(p) CType(p.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable))
        f.Close()
        Return d
    End Function

    ''' <summary>SoCuoiDVCS and SoCuoi of a document counter.</summary>
    Public Shared Function Counter(ByVal loai As String) As Integer()
        Dim r = Db.Table("select SoCuoiDVCS, SoCuoi from sys_Counter where LoaiCT = @p0", loai).Rows(0)
        Return {CInt(r(0)), CInt(r(1))}
    End Function

    ''' <summary>A fresh floor: areas P9KV (tables T1-T3) and P9KW (table W1) with no open bill.</summary>
    Public Shared Sub SeedFloor()
        UseModuleConnection()
        For Each kv In {"P9KV", "P9KW"}
            For Each t In {"S04T_HOADONBAN_ITEM_tmp", "S04T_PhieuTraHangKH_ITEM_tmp"}
                Exec("delete from " & t & " where ID1 in (select ID1 from S04T_HOADONBAN_INFO_tmp where MaKV = @p0 union select ID1 from S04T_PhieuTraHangKH_INFO_tmp where MaKV = @p0)", kv)
            Next
            Exec("delete from S04T_PhieuTraHangKH_INFO_tmp where MaKV = @p0", kv)
            Exec("delete from S04T_HOADONBAN_INFO_tmp where MaKV = @p0", kv)
            Exec("delete from S04T_LogChuyenGopBan where KhuVucCu = @p0", kv)
            Exec("delete from S00T_Ban where MaKV = @p0", kv)
            Exec("replace into S00T_KhuVuc (MaKV, TenKV_V, STTu) values (@p0, @p0, 99)", kv)
        Next
        Exec("insert into S00T_Ban (MaKV, MaBan, STTu) values ('P9KV', 'T1', 1), ('P9KV', 'T2', 2), ('P9KV', 'T3', 3), ('P9KW', 'W1', 1)")
    End Sub

    ''' <summary>An open bill with lines "MaHang:SoLuong" at 10000 each, as the sales screen keeps it.</summary>
    Public Shared Sub Bill(ByVal id1 As String, ByVal kv As String, ByVal ban As String, ParamArray lines() As String)
        Exec("insert into S04T_HOADONBAN_INFO_tmp (ID1, ID2, MaKV, MaBan, MaNVLap, NgayVao, GioVao, PhutVao, NgayVao1, Field3) values (@p0, @p0, @p1, @p2, 'NV01', now(), 10, 0, now(), now())", id1, kv, ban)
        For Each l In lines
            Dim p = l.Split(":"c)
            Exec("insert into S04T_HOADONBAN_ITEM_tmp (ID1, MaHang, TenHang, SoLuong, GiaBan, TienHang, ThanhTien) values (@p0, @p1, @p1, @p2, 10000, @p2 * 10000, @p2 * 10000)", id1, p(0), CDbl(p(1)))
        Next
        Exec("update S04T_HOADONBAN_INFO_tmp set TienHang = (select ifnull(sum(ThanhTien), 0) from S04T_HOADONBAN_ITEM_tmp where ID1 = @p0), TongTien = TienHang where ID1 = @p0", id1)
    End Sub

    ''' <summary>The open bills of a table: "ID1 MaHang:SoLuong@GiaBan ..." one line per bill.</summary>
    Public Shared Function OpenBills(ByVal kv As String, ByVal ban As String) As String
        Return String.Join(vbLf, Db.Table("select i.ID1, group_concat(concat(b.MaHang, ':', b.SoLuong, '@', b.GiaBan) order by b.ID separator ' ') from S04T_HOADONBAN_INFO_tmp i left join S04T_HOADONBAN_ITEM_tmp b on b.ID1 = i.ID1 where i.MaKV = @p0 and i.MaBan = @p1 group by i.ID1 order by i.IDTuTang", kv, ban).Rows.Cast(Of DataRow)().Select(Function(r) r(0) & " " & r(1)))
    End Function

End Class
