' Replacement for sg_Controls.myBaseCtr and sg_Controls.CControl from the maker's control library,
' written for this project from its callers (the original library can't be had). The screens
' only test "TypeOf ctrl Is myBaseCtr" to find the aa-controls, and create one CControl.
Namespace sg_Controls

    Public Interface myBaseCtr
    End Interface

    Public Class CControl
        Public Sub New()
        End Sub
    End Class

End Namespace
