Imports System.Reflection
Imports System.Threading

''' <summary>Runs test code on one long-lived UI thread with a message loop, and answers the
''' message boxes and dialogs the screens open, recording their text.</summary>
Public Module Ui
    ''' <summary>Text of every message box shown, in order.</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Answers for the next message boxes; with none queued a box is answered Cancel.</summary>
    Public ReadOnly Answers As New Queue(Of DialogResult)
    ''' <summary>Called with each other modal dialog the program opens (search and filter windows),
    ''' once each time it is shown.</summary>
    Public DialogHandler As Action(Of Form)

    Private host As Form
    Private ReadOnly boxType As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.MessageBox+MessageBoxForm")
    Private ReadOnly handled As New HashSet(Of Form)

    Private Sub Start()
        CopyRunTimeFiles()
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                host = New Form()
                                Dim h = host.Handle
                                Dim tm As New Windows.Forms.Timer With {.Interval = 100}
                                AddHandler tm.Tick, AddressOf Tick
                                tm.Start()
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
    End Sub

    ''' <summary>The program opens its run-time files next to the running exe, which under the test
    ''' runner is the test host; they are copied there from the build output.</summary>
    Private Sub CopyRunTimeFiles()
        Dim src = AppDomain.CurrentDomain.BaseDirectory, dst = Application.StartupPath
        If IO.Path.GetFullPath(src).TrimEnd("/"c) = IO.Path.GetFullPath(dst).TrimEnd("/"c) Then Exit Sub
        For Each f In IO.Directory.GetFiles(src, "*.*", IO.SearchOption.AllDirectories)
            Dim rel = f.Substring(src.Length).TrimStart("/"c)
            If rel.StartsWith("BaoCao") OrElse rel.StartsWith("xml") Then
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.Combine(dst, rel)))
                IO.File.Copy(f, IO.Path.Combine(dst, rel), True)
            End If
        Next
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType() Is boxType Then
                Messages.Add(CStr(boxType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), DialogResult.Cancel)
            ElseIf f.Modal AndAlso Not handled.Contains(f) AndAlso DialogHandler IsNot Nothing Then
                handled.Add(f)
                ' A dialog the screen keeps and shows again is answered again.
                RemoveHandler f.VisibleChanged, AddressOf Hidden
                AddHandler f.VisibleChanged, AddressOf Hidden
                DialogHandler(f)
            End If
        Next
    End Sub

    Private Sub Hidden(sender As Object, e As EventArgs)
        If Not CType(sender, Form).Visible Then handled.Remove(CType(sender, Form))
    End Sub

    ''' <summary>Runs a on the UI thread and waits; an exception it throws is thrown here.</summary>
    Public Sub Run(ByVal a As Action)
        If host Is Nothing Then Start()
        Dim err As Exception = Nothing
        host.Invoke(Sub()
                        Messages.Clear()
                        Answers.Clear()
                        DialogHandler = Nothing
                        Try
                            a()
                        Catch ex As Exception
                            err = ex
                        End Try
                    End Sub)
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>Lets the screen handle its pending events.</summary>
    Public Sub Pump(Optional ByVal times As Integer = 5)
        For i = 1 To times
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>Shows a screen as the program does and lets it load.</summary>
    Public Function Open(Of T As Form)(ByVal f As T) As T
        f.Show()
        Pump()
        Return f
    End Function
    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>A private field of a screen (or of a base class of it).</summary>
    Public Function Field(ByVal o As Object, ByVal name As String) As Object
        Dim t = o.GetType()
        While t.GetField(name, Members) Is Nothing
            t = t.BaseType
        End While
        Return t.GetField(name, Members).GetValue(o)
    End Function

    ''' <summary>Raises a control's event through its protected On... method, or, for an event its
    ''' class declares itself (OnaaItemSelected), through the handlers of that event; then lets the
    ''' screen handle what follows, unless pump is False.</summary>
    Public Sub Raise(ByVal c As Object, ByVal onName As String, ByVal e As EventArgs, Optional ByVal pump As Boolean = True)
        Dim t = c.GetType()
        While t.GetMethod(onName, Members, Nothing, {e.GetType()}, Nothing) Is Nothing
            Dim ev = t.GetField(onName.Substring(2) & "Event", Members Or BindingFlags.DeclaredOnly)
            If ev IsNot Nothing Then
                CType(ev.GetValue(c), [Delegate])?.DynamicInvoke(c, e)
                If pump Then Ui.Pump()
                Exit Sub
            End If
            t = t.BaseType
        End While
        t.GetMethod(onName, Members, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
        If pump Then Ui.Pump()
    End Sub

    ''' <summary>A key pressed and let go: in a screen (its key map), or in the text box of an sg_ box.</summary>
    Public Sub Key(ByVal c As Control, ByVal k As Keys)
        Dim target = If(TypeOf c Is Form OrElse TypeOf c Is TextBox, c, c.Controls.OfType(Of TextBox)().First())
        Raise(target, "OnKeyDown", New KeyEventArgs(k))
        Raise(target, "OnKeyUp", New KeyEventArgs(k))
    End Sub

    ''' <summary>Text typed into an sg_ box (focus goes there first), then Enter.</summary>
    Public Sub TypeIn(ByVal box As Control, ByVal text As String)
        Dim tb = box.Controls.OfType(Of TextBox)().First()
        tb.Focus()
        tb.Text = text
        Key(box, Keys.Enter)
    End Sub

    ''' <summary>A click: a link raises LinkClicked, then Click as any control does.</summary>
    Public Sub Click(ByVal c As Control)
        Dim l = TryCast(c, LinkLabel)
        If l IsNot Nothing Then Raise(l, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(If(l.Links.Count > 0, l.Links(0), New LinkLabel.Link())))
        Raise(c, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>A value typed into an sg_ box, then focus leaving it (Leave, then Validated).</summary>
    Public Sub Enter(ByVal box As sg_Controls.sg_TextBox, ByVal value As Object)
        box.aaText = value
        Raise(box, "OnLeave", EventArgs.Empty)
        Raise(box, "OnValidated", EventArgs.Empty)
    End Sub

    ''' <summary>The user picks the row with this code in an sg_ combo box.</summary>
    Public Sub Pick(ByVal c As sg_Controls.sg_ComboTwoCol, ByVal code As String)
        Dim cb = c.Controls.OfType(Of ComboBox)().First()
        cb.SelectedIndex = Enumerable.Range(0, cb.Items.Count).First(Function(i) cb.Items(i).ToString() = code)
        Pump()
    End Sub

    ''' <summary>Dish code typed, Enter, then the quantity and Enter, as at the till: each Enter's
    ''' key-up reaches the box its key-down left the focus in (the dish's Enter moves it to the
    ''' quantity box, a return's Enter back to the dish box).</summary>
    Public Sub AddDish(ByVal f As Form, ByVal code As String, ByVal qty As Double)
        Dim d = f.Controls.Find("txtDishID", True)(0).Controls.OfType(Of TextBox)().First()
        Dim q = CType(f.Controls.Find("txtQty", True)(0), sg_Controls.sg_TextBox).Controls.OfType(Of TextBox)().First()
        d.Focus()
        d.Text = code
        Raise(d, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Raise(q, "OnKeyUp", New KeyEventArgs(Keys.Enter))
        q.Text = qty
        Raise(q, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Raise(If(d.Focused, d, q), "OnKeyUp", New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>Puts the grid's cursor on a cell and raises a mouse event there.</summary>
    Public Sub Press(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal row As Integer, ByVal col As Integer, Optional ByVal ev As String = "MouseDown",
                     Optional ByVal button As MouseButtons = MouseButtons.Left)
        g.Row = row : g.Col = col
        Raise(g, "On" & ev, New MouseEventArgs(button, If(ev.Contains("Double"), 2, 1), 0, 0, 0))
    End Sub

    ''' <summary>The floor map (gTable) of a sales screen, and the cell of table MaBan of area MaKV on it.</summary>
    Private Function TableCell(ByVal f As Form, ByVal MaKV As String, ByVal MaBan As String, ByRef g As C1.Win.C1FlexGrid.C1FlexGrid) As Drawing.Point
        g = CType(f.Controls.Find("gTable", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
        For r = g.Rows.Fixed To g.Rows.Count - 1
            For c = 0 To g.Cols.Count - 1
                If Not g.Rows(r).IsNode AndAlso Convert.ToString(g(r, "MaKV")) = MaKV AndAlso Convert.ToString(g(r, c)) = MaBan Then Return New Drawing.Point(c, r)
            Next
        Next
        Throw New ArgumentException(MaBan & " is not on the map")
    End Function

    ''' <summary>A click on table MaBan of area MaKV on the floor map.</summary>
    Public Sub ClickTable(ByVal f As Form, ByVal MaKV As String, ByVal MaBan As String)
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = Nothing
        Dim p = TableCell(f, MaKV, MaBan, g)
        Press(g, p.Y, p.X)
    End Sub

    ''' <summary>The colour table MaBan of area MaKV is painted on the floor map.</summary>
    Public Function TableColour(ByVal f As Form, ByVal MaKV As String, ByVal MaBan As String) As Drawing.Color
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = Nothing
        Dim p = TableCell(f, MaKV, MaBan, g)
        Return g.GetCellStyle(p.Y, p.X).BackColor
    End Function

    ''' <summary>Text typed into a grid cell, then Enter; False when the grid refused to edit it.</summary>
    Public Function EditCell(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal row As Integer, ByVal col As String, ByVal text As String) As Boolean
        g.StartEditing(row, g.Cols(col).Index)
        If g.Editor Is Nothing Then Return False
        g.Editor.Text = text
        Raise(g.Editor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Return True
    End Function

    ''' <summary>The data row of the grid whose column col holds value.</summary>
    Public Function RowOf(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal col As String, ByVal value As String) As Integer
        Return Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).First(Function(r) Not g.Rows(r).IsNode AndAlso Convert.ToString(g(r, col)) = value)
    End Function

    ''' <summary>The grid's column as "value value ...", data rows only.</summary>
    Public Function Column(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal name As String) As String
        Return String.Join(" ", Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).Select(Function(r) Convert.ToString(g(r, name))))
    End Function

    ''' <summary>Answers the next modal dialogs with a, after the tick that found them has returned, so
    ''' that the message boxes the answer opens are answered too; a failure closes the dialog and
    ''' shows in Messages.</summary>
    Public Sub OnDialog(ByVal a As Action(Of Form))
        DialogHandler = Sub(d) d.BeginInvoke(Sub()
                                                 Try
                                                     a(d)
                                                 Catch ex As Exception
                                                     Messages.Add("dialog: " & ex.ToString())
                                                     d.Close()
                                                 End Try
                                             End Sub)
    End Sub

    ''' <summary>Text typed into a cell of the grid, then Enter; a search window the screen opens on
    ''' Enter takes its first row.</summary>
    Public Sub SearchCell(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal col As String, ByVal text As String, Optional ByVal row As Integer = -1)
        OnDialog(Sub(d) Raise(d, "OnKeyDown", New KeyEventArgs(Keys.Enter)))
        EditCell(g, If(row < 0, g.Row, row), col, text)
    End Sub

    ''' <summary>The tables the report viewer stand-in (frmReport) was given, by name; the viewer closes.</summary>
    Public Function Report() As Dictionary(Of String, DataTable)
        Dim f = Application.OpenForms.OfType(Of POSReport.frmReport)().Last()
        Dim d = f.Controls.OfType(Of TabControl)().Single().TabPages.Cast(Of TabPage)().ToDictionary(Function(p) p.Text, Function(p) CType(p.Controls.OfType(Of DataGridView)().Single().DataSource, DataTable))
        f.Close()
        Return d
    End Function

    ''' <summary>The lines a screen holds for its item grid (its private dtItem).</summary>
    Public Function Items(ByVal f As Form) As DataTable
        Return CType(Field(f, "dtItem"), DataTable)
    End Function

    ''' <summary>Answers the next search window (FormSearch) with the row of this code.</summary>
    Public Sub AnswerSearch(ByVal code As String)
        DialogHandler = Sub(d)
                            d.Controls.OfType(Of TextBox)().First().Text = code
                            Key(d, Keys.Enter)
                        End Sub
    End Sub

    ''' <summary>The newest file the FastReport stand-in printed whose name has part in it.</summary>
    Public Function Printed(ByVal part As String) As String
        Dim d = IO.Path.Combine(Application.StartupPath, "Printed")
        Dim f = If(IO.Directory.Exists(d), IO.Directory.GetFiles(d).Where(Function(x) IO.Path.GetFileName(x).Contains(part)).OrderBy(Function(x) IO.File.GetLastWriteTimeUtc(x)).LastOrDefault(), Nothing)
        Return If(f Is Nothing, "", IO.File.ReadAllText(f))
    End Function

    Public Sub ClearPrinted()
        Dim d = IO.Path.Combine(Application.StartupPath, "Printed")
        If IO.Directory.Exists(d) Then IO.Directory.Delete(d, True)
    End Sub

    ''' <summary>Fails with the text of the message boxes shown so far, if any.</summary>
    Public Sub NoMessages()
        Assert.True(Messages.Count = 0, String.Join(" | ", Messages))
    End Sub
End Module
