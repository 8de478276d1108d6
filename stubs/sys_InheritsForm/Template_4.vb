' Replacement for sys_InheritsForm.Template_4, the maker's base form of every screen, written for
' this project from its callers (the original library can't be had). The derived designers place
' btnF1, btnF11 and btnESC, so they exist and sit in Controls before InitializeComponent runs.
Namespace sys_InheritsForm

    Public Class Template_4
        Inherits System.Windows.Forms.Form

        ' Raised while the form closes, so each screen can keep its grid layouts.
        Public Event aaSaveFormatGrids(ByVal sender As Object, ByVal e As EventArgs)

        Protected WithEvents btnF1 As Button
        Protected WithEvents btnF11 As Button
        Protected WithEvents btnESC As Button

        Public Sub New()
            btnF1 = New Button With {.Name = "btnF1", .Text = "?", .Size = New Size(22, 20), .TabStop = False}
            btnF11 = New Button With {.Name = "btnF11", .Text = "□", .Size = New Size(22, 20), .TabStop = False}
            btnESC = New Button With {.Name = "btnESC", .Text = "Thoát", .Size = New Size(65, 25)}
            Me.Controls.Add(btnF1)
            Me.Controls.Add(btnF11)
            Me.Controls.Add(btnESC)
            Me.KeyPreview = True
        End Sub

        ' F1: the keys every screen shares.
        Private Sub btnF1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnF1.Click
            MessageBox.Show(Me.Text & vbCrLf & vbCrLf & "F1: Trợ giúp" & vbCrLf & "F11: Phóng to / thu nhỏ" & vbCrLf & "Esc: Thoát", _
                            "Trợ giúp", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub

        ' F11: full size and back.
        Private Sub btnF11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnF11.Click
            If Me.WindowState = FormWindowState.Maximized Then
                Me.WindowState = FormWindowState.Normal
            Else
                Me.WindowState = FormWindowState.Maximized
            End If
        End Sub

        Private Sub btnESC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnESC.Click
            Me.Close()
        End Sub

        ' F1, F11 and Esc work their button when it is shown and enabled. Keys a focused control
        ' takes for itself (a grid cell editor's Esc) never get here, and a screen that hides
        ' btnESC handles Esc in its own KeyDown.
        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            Dim btn As Button = Nothing
            Select Case keyData
                Case Keys.F1 : btn = btnF1
                Case Keys.F11 : btn = btnF11
                Case Keys.Escape : btn = btnESC
                    ' Esc with a drop-down list open only closes the list.
                    Dim c As Control = Me.ActiveControl
                    While TypeOf c Is ContainerControl AndAlso CType(c, ContainerControl).ActiveControl IsNot Nothing
                        c = CType(c, ContainerControl).ActiveControl
                    End While
                    If TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DroppedDown Then
                        CType(c, ComboBox).DroppedDown = False
                        Return True
                    End If
            End Select
            If btn IsNot Nothing AndAlso btn.Visible AndAlso btn.Enabled Then
                btn.PerformClick()
                Return True
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End Function

        ' Close on a form that a modal dialog has disabled closes it on .NET but is ignored by Mono;
        ' the end-of-shift dialog closes the sales screen that shows it. The form is enabled for
        ' the close, and disabled again if the close was cancelled.
        Protected Overrides Sub WndProc(ByRef m As Message)
            Const WM_CLOSE As Integer = &H10
            If m.Msg = WM_CLOSE AndAlso Not Enabled Then
                Enabled = True
                MyBase.WndProc(m)
                If Not IsDisposed AndAlso Visible Then Enabled = False
                Return
            End If
            MyBase.WndProc(m)
        End Sub

        ' Mono validates every control of a closing form (every Validated handler runs, and the
        ' screens save the bill in theirs); .NET validates only the focused one, as here.
        Public Overrides Function ValidateChildren() As Boolean
            Return Validate()
        End Function

        ' The layouts are saved before the screen's own FormClosing handlers run: those may save
        ' the open bill and rebind its grid, which reapplies the stored layout over the user's.
        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            RaiseEvent aaSaveFormatGrids(Me, EventArgs.Empty)
            MyBase.OnFormClosing(e)
        End Sub

    End Class

End Namespace
