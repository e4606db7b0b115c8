Imports System.Web
Imports System.Web.UI.WebControls

''' <summary>
''' Builds the rows of the list pages (roles, watersources, view_ws): text cells, then link cells.
''' </summary>
Public Module ListRows

    Public Function AddRow(ByVal table As Table, ByVal ParamArray texts() As String) As TableRow
        Dim row As New TableRow
        Dim text As String
        For Each text In texts
            Dim cell As New TableCell
            cell.Text = HttpUtility.HtmlEncode(text)
            row.Cells.Add(cell)
        Next
        table.Rows.Add(row)
        Return row
    End Function

    Public Sub AddLink(ByVal row As TableRow, ByVal text As String, ByVal url As String)
        Dim cell As New TableCell
        Dim link As New HyperLink
        link.Text = text
        link.NavigateUrl = url
        cell.Controls.Add(link)
        row.Cells.Add(cell)
    End Sub

End Module
