' Replacement for sys_InheritsForm.CStatus_Form, the maker's form-state enum, written for this
' project from its callers (the original library can't be had). Each form keeps its own "mode"
' field of this type; the callers were mended to one name per state.
Namespace sys_InheritsForm

    Public Class CStatus_Form

        ' AddNew = 0 and ReadOnly = 4 keep S04F_HoaDonBanSi's raw "mode = 0" / "mode = 4" meaning
        ' a new invoice and a read-only one.
        Public Enum Status_Form
            AddNew = 0
            Edit = 1
            SaveMode = 2
            View = 3
            [ReadOnly] = 4
        End Enum

    End Class

End Namespace
