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

    ''' <summary>Calls a private method of a screen as its control's event would; what it throws is
    ''' thrown here.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Try
            Return target.GetType().GetMethod(name, Members).Invoke(target, args)
        Catch ex As TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    ''' <summary>Raises a control's event through its protected On... method.</summary>
    Public Sub Raise(ByVal c As Object, ByVal onName As String, ByVal e As EventArgs)
        Dim t = c.GetType()
        While t.GetMethod(onName, Members, Nothing, {e.GetType()}, Nothing) Is Nothing
            t = t.BaseType
        End While
        t.GetMethod(onName, Members, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
        Pump()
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
