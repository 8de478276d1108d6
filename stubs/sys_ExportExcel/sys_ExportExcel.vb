' Replacement for sys_ExportExcel.sys_ExportExcel, the maker's Excel export class, written for this
' project: a plain stand-in. The program only declares a field of this type (MdBanHang.tmp).
Namespace sys_ExportExcel

    Public Class sys_ExportExcel
    End Class

End Namespace
