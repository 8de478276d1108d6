' Replacement for sg_Controls.sg_TextBox from the maker's control library, written for this
' project from its callers (the original library can't be had): a label plus a text box.
' aaText takes strings, numbers or DBNull and always gives back a String without thousands
' separators; with aaFormatThousands the box shows the number formatted while it is not focused.
Imports System.Globalization

Namespace sg_Controls

    Public Class sg_TextBox
        Inherits sg_LabelBase

        Public Event aaKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Public Event aaKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        Public Event aaTextChanged(ByVal sender As Object, ByVal e As EventArgs)

        Private WithEvents tb As New TextBox
        Private _raw As String = ""
        Private _showing As Boolean
        Private _editing As Boolean
        Private _formatThousands As Boolean
        Private _customFormat As String = ""
        Private _keyDown As Keys

        Public Sub New()
            SetEditor(tb)
        End Sub

        Public Property aaText() As Object
            Get
                Return _raw
            End Get
            Set(ByVal value As Object)
                Dim s As String
                If value Is Nothing OrElse IsDBNull(value) Then
                    s = ""
                Else
                    s = CStr(value)
                End If
                If s = _raw Then Return
                _raw = s
                ShowText()
                RaiseEvent aaTextChanged(Me, EventArgs.Empty)
                MyBase.OnTextChanged(EventArgs.Empty)
            End Set
        End Property

        Public Overrides Property Text() As String
            Get
                Return _raw
            End Get
            Set(ByVal value As String)
                If tb Is Nothing Then
                    MyBase.Text = value
                Else
                    aaText = value
                End If
            End Set
        End Property

        ' The number as typed while the box has focus, formatted otherwise.
        Private Sub ShowText()
            Dim s As String = _raw
            If _formatThousands AndAlso Not _editing AndAlso s.Trim.Length > 0 AndAlso IsNumeric(s) Then
                s = Format(CDbl(s), If(_customFormat = "", "#,##0.##########", _customFormat))
            End If
            _showing = True
            tb.Text = s
            _showing = False
        End Sub

        Private Sub tb_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tb.TextChanged
            If _showing OrElse tb.Text = _raw Then Return
            _raw = tb.Text
            RaiseEvent aaTextChanged(Me, EventArgs.Empty)
            MyBase.OnTextChanged(EventArgs.Empty)
        End Sub

        Private Sub tb_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles tb.Enter
            _editing = True
            ShowText()
            If aaSelectAllFocus Then tb.BeginInvoke(New MethodInvoker(AddressOf tb.SelectAll))
        End Sub

        ' A key pressed here is forgotten once the focus leaves (see tb_KeyUp).
        Private Sub tb_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles tb.Leave
            _keyDown = Keys.None
            _editing = False
            ShowText()
        End Sub

        Private Sub tb_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles tb.KeyDown
            _keyDown = e.KeyCode
            RaiseEvent aaKeyDown(Me, e)
            If e.KeyCode = Keys.Enter AndAlso Not e.Handled AndAlso aaAcceptNextControl AndAlso Not tb.Multiline Then
                e.SuppressKeyPress = True
                MoveToNextControl()
            End If
        End Sub

        ' Only the key-up of a key pressed in this box: the Enter that chose a dish in the box before
        ' moves the focus here on its key-down, and its key-up is not this box's Enter.
        Private Sub tb_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles tb.KeyUp
            If e.KeyCode <> _keyDown Then Return
            _keyDown = Keys.None
            RaiseEvent aaKeyUp(Me, e)
        End Sub

        ' Number boxes take digits, a leading minus and, with aaDecimalPoint, one decimal mark.
        Private Sub tb_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles tb.KeyPress
            If Not aaOnlyNumber OrElse Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Return
            Dim sep As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            ' The text as it will be once the key replaces the selection.
            Dim rest As String = tb.Text.Remove(tb.SelectionStart, tb.SelectionLength)
            If e.KeyChar = "-"c AndAlso tb.SelectionStart = 0 AndAlso Not rest.Contains("-") Then Return
            If aaDecimalPoint AndAlso e.KeyChar.ToString = sep AndAlso Not rest.Contains(sep) Then Return
            e.Handled = True
        End Sub

        Public Property aaFormatThousands() As Boolean
            Get
                Return _formatThousands
            End Get
            Set(ByVal value As Boolean)
                _formatThousands = value
                ShowText()
            End Set
        End Property

        Public Property aaCustomFormat() As String
            Get
                Return _customFormat
            End Get
            Set(ByVal value As String)
                _customFormat = If(value, "")
                ShowText()
            End Set
        End Property

        Public Property aaOnlyNumber() As Boolean
        Public Property aaDecimalPoint() As Boolean
        Public Property aaSelectAllFocus() As Boolean

        Public Property aaReadOnly() As Boolean
            Get
                Return tb.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                tb.ReadOnly = value
            End Set
        End Property

        Public Property aaMultiline() As Boolean
            Get
                Return tb.Multiline
            End Get
            Set(ByVal value As Boolean)
                tb.Multiline = value
            End Set
        End Property

        Public Property aaCharacterCasing() As CharacterCasing
            Get
                Return tb.CharacterCasing
            End Get
            Set(ByVal value As CharacterCasing)
                tb.CharacterCasing = value
            End Set
        End Property

        Public Property aaTextAlign() As HorizontalAlignment
            Get
                Return tb.TextAlign
            End Get
            Set(ByVal value As HorizontalAlignment)
                tb.TextAlign = value
            End Set
        End Property

        Public Property aaFontText() As Font
            Get
                Return tb.Font
            End Get
            Set(ByVal value As Font)
                tb.Font = value
            End Set
        End Property

        Public Property aaForeColor() As Color
            Get
                Return tb.ForeColor
            End Get
            Set(ByVal value As Color)
                tb.ForeColor = value
            End Set
        End Property

        ' Point size of the label's font.
        Public Property aaLabelSize() As Integer
            Get
                Return CInt(lbl.Font.SizeInPoints)
            End Get
            Set(ByVal value As Integer)
                If value > 0 Then lbl.Font = New Font(Me.Font.FontFamily, value)
            End Set
        End Property

        ' Colours the designer gives the control go to the text box too (an opaque back colour only;
        ' the parent's colour, inherited, does not).
        Public Overrides Property BackColor() As Color
            Get
                Return MyBase.BackColor
            End Get
            Set(ByVal value As Color)
                MyBase.BackColor = value
                If tb IsNot Nothing AndAlso value.A = 255 Then tb.BackColor = value
            End Set
        End Property

        Public Overrides Property ForeColor() As Color
            Get
                Return MyBase.ForeColor
            End Get
            Set(ByVal value As Color)
                MyBase.ForeColor = value
                If tb IsNot Nothing Then tb.ForeColor = value
            End Set
        End Property

    End Class

End Namespace
