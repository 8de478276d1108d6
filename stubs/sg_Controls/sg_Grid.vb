' Replacement for sg_Controls.sg_Grid from the maker's control library, written for this project
' from its callers (the original library can't be had): the C1FlexGrid replacement plus blank-row
' removal (aaColNotNull, aaDeleteRowNull) and, when switched on, Ctrl+C / Ctrl+V of cell text.
Imports System.Text

Namespace sg_Controls

    Public Class sg_Grid
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

        ' Columns that a row must fill in, "Col1,Col2" (also "|" or ";" between names).
        Public Property aaColNotNull() As String = ""
        ' Ctrl+C copies the selected rows as tab-separated text.
        Public Property aaCopy() As Boolean
        ' Ctrl+V writes tab-separated text into the cells from the current one on.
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

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If aaCopy AndAlso keyData = (Keys.Control Or Keys.C) AndAlso Editor Is Nothing Then
                CopyRows()
                Return True
            End If
            If aaPaste AndAlso keyData = (Keys.Control Or Keys.V) AndAlso Editor Is Nothing AndAlso Clipboard.ContainsText Then
                PasteText(Clipboard.GetText)
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Sub CopyRows()
            Dim sb As New StringBuilder
            For r As Integer = Rows.Fixed To Rows.Count - 1
                If Not Rows(r).Selected Then Continue For
                Dim cells As New List(Of String)
                For c As Integer = Cols.Fixed To Cols.Count - 1
                    If Not Cols(c).Visible Then Continue For
                    Dim v As Object = Me(r, c)
                    cells.Add(If(v Is Nothing OrElse IsDBNull(v), "", v.ToString))
                Next
                sb.AppendLine(String.Join(vbTab, cells))
            Next
            If sb.Length > 0 Then Clipboard.SetText(sb.ToString)
        End Sub

        Private Sub PasteText(ByVal text As String)
            If Row < Rows.Fixed OrElse Col < Cols.Fixed Then Return
            Dim lines() As String = text.Replace(vbCrLf, vbLf).TrimEnd(ControlChars.Lf).Split(ControlChars.Lf)
            For i As Integer = 0 To lines.Length - 1
                Dim r As Integer = Row + i
                If r >= Rows.Count Then Exit For
                Dim cells() As String = lines(i).Split(ControlChars.Tab)
                For j As Integer = 0 To cells.Length - 1
                    Dim c As Integer = Col + j
                    If c >= Cols.Count Then Exit For
                    If Cols(c).AllowEditing Then Me(r, c) = cells(j)
                Next
            Next
        End Sub

    End Class

End Namespace
