' Replacement for sg_Controls.sg_Grid from the maker's control library, written for this project
' from its callers (the original library can't be had): the C1FlexGrid replacement plus blank-row
' removal (aaColNotNull, aaDeleteRowNull).

Namespace sg_Controls

    Public Class sg_Grid
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

        ' Columns that a row must fill in, "Col1,Col2" (also "|" or ";" between names).
        Public Property aaColNotNull() As String = ""
        ' Set by the designers (always False); no copy or paste is wired to them.
        Public Property aaCopy() As Boolean
        Public Property aaPaste() As Boolean

        ' Drops every data row with a blank aaColNotNull column; a bound row is deleted from its table.
        Public Sub aaDeleteRowNull()
            Dim names As New List(Of String)
            For Each n As String In aaColNotNull.Split(New Char() {","c, "|"c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                If Cols.Count > 0 AndAlso HasCol(n.Trim) Then names.Add(n.Trim)
            Next
            If names.Count = 0 Then Return
            ' Collected first: deleting a table row makes the grid rebuild its rows.
            Dim blanks As New List(Of C1.Win.C1FlexGrid.Row)
            For r As Integer = Rows.Fixed To Rows.Count - 1
                If Rows(r).IsNode Then Continue For
                For Each n As String In names
                    Dim v As Object = Me(r, n)
                    If v Is Nothing OrElse IsDBNull(v) OrElse v.ToString.Trim = "" Then
                        blanks.Add(Rows(r))
                        Exit For
                    End If
                Next
            Next
            For Each row As C1.Win.C1FlexGrid.Row In blanks
                If row.DataRow IsNot Nothing Then
                    row.DataRow.Delete()
                Else
                    Rows.List.Remove(row)
                End If
            Next
            If blanks.Count > 0 Then RowsChanged()
        End Sub

        Private Function HasCol(ByVal name As String) As Boolean
            For i As Integer = 0 To Cols.Count - 1
                If String.Equals(Cols(i).Name, name, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

    End Class

End Namespace
