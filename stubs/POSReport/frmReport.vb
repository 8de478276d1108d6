' Replacement for POSReport.frmReport, the maker's report viewer, written for this project: a
' plain stand-in that shows each table of the report's DataSet in a tab.
Namespace POSReport

    Public Class frmReport
        Inherits Form

        ''' <summary>key names the report ("S04F_HoaDonBan", ...); obj and lang are not needed to
        ''' show the data.</summary>
        Public Sub New(ByVal ds As DataSet, ByVal key As String, ByVal obj As sys_ConData.sys_ConData, ByVal lang As String)
            Text = key
            Size = New Size(900, 600)
            Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
            For Each t As DataTable In ds.Tables
                Dim page As New TabPage(t.TableName)
                page.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .DataSource = t})
                tabs.TabPages.Add(page)
            Next
            Controls.Add(tabs)
        End Sub

    End Class

End Namespace
