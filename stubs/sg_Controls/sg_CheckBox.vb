' Replacement for sg_Controls.sg_CheckBox from the maker's control library, written for this
' project from its callers (the original library can't be had): a CheckBox whose aaChecked is
' Checked and whose aaLabel is its caption.
Namespace sg_Controls

    Public Class sg_CheckBox
        Inherits CheckBox
        Implements myBaseCtr

        Public Property aaChecked() As Boolean
            Get
                Return Me.Checked
            End Get
            Set(ByVal value As Boolean)
                Me.Checked = value
            End Set
        End Property

        Public Property aaLabel() As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property

        ' Enter moves on to the next control when either is set.
        Public Property aaAcceptNextControl() As Boolean = True
        Public Property aaEnterNextControl() As Boolean = True

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Enter AndAlso Not e.Handled AndAlso (aaAcceptNextControl OrElse aaEnterNextControl) Then
                e.SuppressKeyPress = True
                Dim top As Control = Me.FindForm()
                If top IsNot Nothing Then top.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

    End Class

End Namespace
