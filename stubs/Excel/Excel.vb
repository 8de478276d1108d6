' Replacement for the Excel interop types (Microsoft.Office.Interop.Excel), written for this
' project: a plain stand-in. The program only declares fields of these types and calls no member.
Namespace Microsoft.Office.Interop.Excel

    Public Interface Application
    End Interface

    Public Interface Workbook
    End Interface

    Public Interface Sheets
    End Interface

End Namespace
