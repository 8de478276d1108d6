' Replacement for sg_Controls.sg_DateTimePicker from the maker's control library, written for this
' project from its callers (the original library can't be had): a label plus a date picker.
' aaValue keeps the Date exactly as set (time included); the picker shows it within the range a
' picker can show.
Namespace sg_Controls

    Public Class sg_DateTimePicker
        Inherits sg_LabelBase

        Private WithEvents dtp As New DateTimePicker
        Private _value As Date = Now
        Private _setting As Boolean

        Public Sub New()
            dtp.Format = DateTimePickerFormat.Custom
            dtp.CustomFormat = "dd/MM/yyyy"
            SetEditor(dtp)
            ShowValue()
        End Sub

        Public Property aaValue() As Date
            Get
                Return _value
            End Get
            Set(ByVal value As Date)
                _value = value
                ShowValue()
            End Set
        End Property

        Private Sub ShowValue()
            Dim d As Date = _value
            If d < dtp.MinDate Then d = dtp.MinDate
            If d > dtp.MaxDate Then d = dtp.MaxDate
            _setting = True
            dtp.Value = d
            _setting = False
        End Sub

        ' A date the user picks keeps the time of day the value had.
        Private Sub dtp_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtp.ValueChanged
            If _setting Then Return
            _value = dtp.Value.Date + _value.TimeOfDay
        End Sub

        Private Sub dtp_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles dtp.KeyDown
            If e.KeyCode = Keys.Enter AndAlso aaAcceptNextControl Then
                e.SuppressKeyPress = True
                MoveToNextControl()
            End If
        End Sub

        ' The calendar selection the designer saved; the shown date comes from aaValue alone.
        Public Property aaSeSelectionRange() As SelectionRange

    End Class

End Namespace
