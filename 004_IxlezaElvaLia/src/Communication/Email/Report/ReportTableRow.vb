' Models one row of a report table: its cells, kept in the order added, and a background color
' that defaults to white.
Namespace Communication.Email.Report
    Public Class ReportTableRow
        Public Property Cells As New List(Of ReportTableCell)
        Public Property BackColor As Drawing.Color = Drawing.Color.White
        Public Function AddCell(ByVal Content As String) As ReportTableCell
            Return AddCell(0, Content)
        End Function
        Public Function AddCell(ByVal ColSpan As Integer, ByVal Content As String) As ReportTableCell
            ' CRLF pairs become <br /> tags, and a Nothing Content throws here.
            Dim cell As New ReportTableCell With {.Content = Content.Replace(vbCrLf, "<br />"), .Span = ColSpan}
            Cells.Add(cell)
            Return cell
        End Function
    End Class
End Namespace
