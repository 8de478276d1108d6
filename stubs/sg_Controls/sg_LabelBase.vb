' Part of the replacement for the maker's sg_Controls library, written for this project: the
' label-plus-editor frame that sg_TextBox, sg_ComboTwoCol, sg_DateTimePicker and
' sg_AutoComplateTextBox share (a Label aaLabelWidth wide showing aaLabel, the editor filling the
' rest).
Namespace sg_Controls

    Public MustInherit Class sg_LabelBase
        Inherits UserControl
        Implements myBaseCtr

        Protected ReadOnly lbl As New Label
        Private _editor As Control
        Private _labelWidth As Integer = 100
        Private _visibleText As Boolean = True

        Public Sub New()
            lbl.AutoSize = False
            lbl.TextAlign = ContentAlignment.MiddleLeft
            lbl.Dock = DockStyle.Left
            lbl.Width = _labelWidth
            Me.Controls.Add(lbl)
            Me.Size = New Size(250, 24)
        End Sub

        ' The derived control hands over its editor once; it fills what the label leaves.
        Protected Sub SetEditor(ByVal editor As Control)
            _editor = editor
            editor.Dock = DockStyle.Fill
            Me.Controls.Add(editor)
            editor.BringToFront()
            AddHandler editor.GotFocus, AddressOf Editor_GotFocus
        End Sub

        ' The frame has no focus of its own, so its GotFocus follows the editor's.
        Private Sub Editor_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
            Me.OnGotFocus(e)
        End Sub

        Public Property aaLabel() As String
            Get
                Return lbl.Text
            End Get
            Set(ByVal value As String)
                lbl.Text = value
            End Set
        End Property

        Public Property aaLabelWidth() As Integer
            Get
                Return _labelWidth
            End Get
            Set(ByVal value As Integer)
                _labelWidth = value
                lbl.Width = value
            End Set
        End Property

        Public Property aaForeColorLabel() As Color
            Get
                Return lbl.ForeColor
            End Get
            Set(ByVal value As Color)
                lbl.ForeColor = value
            End Set
        End Property

        ' False hides the label; the editor then takes the whole width.
        Public Property aaVisibleText() As Boolean
            Get
                Return _visibleText
            End Get
            Set(ByVal value As Boolean)
                _visibleText = value
                lbl.Visible = value
            End Set
        End Property

        ' Enter moves on to the next control.
        Public Property aaAcceptNextControl() As Boolean = True

        ' A plain single line around a text editor instead of the sunken border.
        Public Property aaBorderLine() As Boolean
            Get
                Return _borderLine
            End Get
            Set(ByVal value As Boolean)
                _borderLine = value
                If TypeOf _editor Is TextBoxBase Then
                    CType(_editor, TextBoxBase).BorderStyle = If(value, BorderStyle.FixedSingle, BorderStyle.Fixed3D)
                End If
            End Set
        End Property
        Private _borderLine As Boolean

        ' Focus and Focused speak for the editor inside.
        Public Shadows Function Focus() As Boolean
            If _editor Is Nothing Then Return MyBase.Focus()
            Return _editor.Focus()
        End Function

        Public Shadows ReadOnly Property Focused() As Boolean
            Get
                Return Me.ContainsFocus
            End Get
        End Property

        ' Tab order continues from the editor, across the form's containers.
        Protected Sub MoveToNextControl()
            Dim top As Control = Me.FindForm()
            If top Is Nothing Then top = Me.Parent
            If top IsNot Nothing Then top.SelectNextControl(_editor, True, True, True, True)
        End Sub

        ' Column value by name, or by position when the table names it otherwise.
        Protected Shared Function Cell(ByVal r As DataRow, ByVal name As String, ByVal index As Integer) As String
            Dim t As DataTable = r.Table
            Dim v As Object = Nothing
            If t.Columns.Contains(name) Then
                v = r(name)
            ElseIf index < t.Columns.Count Then
                v = r(index)
            End If
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            Return v.ToString
        End Function

    End Class

End Namespace
