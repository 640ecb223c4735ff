' Builds an HTML email body: a coloured header bar with HeaderText and a logo, then each
' ReportTable in order on a grey background, each followed by a spacer. Each cell's colours,
' alignment, font size, bold flag and column span become inline attributes, and per-column
' preferred widths come from the table's default indexer. HeaderText and cell Content are inserted
' as given, so they may carry markup.
Imports System.Collections.Generic
Imports System.Drawing

Namespace Communication.Email.Report
Public Class Report
    Public Property Tables() As New List(Of Ixleza.ElvaLia.Communication.Email.Report.ReportTable)
    Public Property HeaderText() As String = ""

    Public Sub AddTable(t As ReportTable)
        Me.Tables.Add(t)
    End Sub

    ''' <summary>
    ''' Rebuilt by string concatenation on every read; with no tables it still yields the header and
    ''' an empty grey box.
    ''' </summary>
    Public ReadOnly Property HTMLContent() As String
        Get
            Dim H As String = ""

            H &= "<!DOCTYPE html>" & vbCrLf
            H &= "<html>" & vbCrLf
            H &= "<head>" & vbCrLf
            H &= "    <title></title>" & vbCrLf
            H &= vbTab & "<meta charset=""utf-8"" />" & vbCrLf
            H &= "    <style type=""text/css"">" & vbCrLf
            H &= vbTab & "body { " & vbCrLf
            H &= vbTab & vbTab & vbTab & "font-family: Arial, Helvetica, sans-serif; " & vbCrLf
            H &= vbTab & vbTab & vbTab & "color: black; " & vbCrLf
            H &= vbTab & vbTab & vbTab & "font-size: 12px; " & vbCrLf
            H &= vbTab & vbTab & vbTab & "line-height: 17px; " & vbCrLf
            H &= vbTab & vbTab & vbTab & "padding: 0px; " & vbCrLf
            H &= vbTab & vbTab & vbTab & "margin: 0px; " & vbCrLf
            H &= vbTab & vbTab & vbTab & "} " & vbCrLf
            H &= "table.border {border-top: 1px solid #d9d9d9;border-left: 1px solid #d9d9d9;} " & vbCrLf
            H &= "table.border th, table.border td {border-bottom: 1px solid #d9d9d9; border-right: 1px solid #d9d9d9;} " & vbCrLf
            H &= ".green {color: green;}" & vbCrLf
            H &= "    </style>" & vbCrLf
            H &= "</head>" & vbCrLf
            H &= "<body style=""margin:0;padding:0"">" & vbCrLf
            H &= "<table cellspacing=""0"" cellpadding=""20"" border=""0"" width=""100%""> " & vbCrLf
            H &= vbTab & "<td valign=""bottom"" bgcolor=""#d61e1e""> " & vbCrLf
            H &= vbTab & vbTab & "<font size=""3"" color=""white""><b>" & Me.HeaderText & "</b></font>" & vbCrLf
            H &= vbTab & "</td>" & vbCrLf
            H &= vbTab & "<td valign=""bottom"" bgcolor=""#d61e1e"" align=""right"">" & vbCrLf
            H &= vbTab & vbTab & "<img src=""http://www.ixleza.example/images/project_report_logo.png"" alt=""Logo Ixleza"" />" & vbCrLf
            H &= vbTab & "</td>" & vbCrLf
            H &= "</table> " & vbCrLf

            'table with border and box 
            H &= "<table cellspacing=""0"" cellpadding=""0"" border=""0"" width=""100%"" bgcolor=""#f7f7f7""> " & vbCrLf
            H &= vbTab & "<tr>"
            H &= vbTab & "<td>"
            For Each Table In Me.Tables
                ' Tables stretch to full width unless FixedLayout is set, which drops the width
                ' and fixes the column layout.
                Dim tableLayout As String = "width=""100%"""
                If Table.FixedLayout Then
                    tableLayout = "width=""unset"" style=""table-layout: fixed;"""
                End If
                ' BorderVisible adds the class border, which the style block gives light grey
                ' lines on every cell.
                H &= "<table cellspacing=""0"" cellpadding=""6"" border=""0"" " + tableLayout + " bgcolor=""white"" " & If(Table.BorderVisible, " class=""border""", "") & "> " & vbCrLf
                For Each Row In Table.Rows
                    ' Col counts cells, not spanned columns: after a cell with Span 3 at index 0,
                    ' the next cell takes its width from index 1.
                    Dim Col As Integer = 0
                    ' ColorTranslator.ToHtml gives a name for named colours, such as "White", and
                    ' "#RRGGBB" otherwise.
                    H &= "<tr bgcolor=""" + ColorTranslator.ToHtml(Row.BackColor) + """>"

                    For Each Cell In Row.Cells
                        Dim width As String = ""
                        ' Unset columns read as 0 and get no width attribute; after Table(2) =
                        ' 150, each third cell of a row gets width="150".
                        If Table(Col) > 0 Then
                            width = " width=""" & Table(Col) & """ "
                        End If
                        ' Span 0, the default, omits colspan; any positive value is written as the
                        ' colspan.
                        If Cell.Span > 0 Then
                            ' The TextAlign value's name becomes the CSS text-align value;
                            ' FontSize is in pixels.
                            H &= vbTab & vbTab & "<td" & width & " style=""text-align:" & Cell.TextAlign.ToString & ";font-size: " & Cell.FontSize & "px;color:" + ColorTranslator.ToHtml(Cell.ForeColor) + """  bgcolor=""" + ColorTranslator.ToHtml(Cell.BackColor) + """ colspan=""" & Cell.Span & """> " & vbCrLf
                        Else
                            H &= vbTab & vbTab & "<td" & width & " style=""text-align:" & Cell.TextAlign.ToString & ";font-size: " & Cell.FontSize & "px;color:" + ColorTranslator.ToHtml(Cell.ForeColor) + """  bgcolor=""" + ColorTranslator.ToHtml(Cell.BackColor) + """> " & vbCrLf
                        End If
                        If Cell.Bold Then
                            H &= "<b>"

                        End If
                        H &= Cell.Content
                        If Cell.Bold Then
                            H &= "</b>"
                        End If
                        H &= "</td> " & vbCrLf
                        Col += 1
                    Next
                    H &= "</tr> " & vbCrLf
                Next
                H &= "</table> " & vbCrLf
                ' A 20-pixel spacer table separates this table from the next.
                H &= "<table cellspacing=""0"" cellpadding=""0"" width=""100%"" height=""20"">"
                H &= "<tr><td>&nbsp;</td></tr>"
                H &= "</table>"
            Next

            H &= "</td>" & vbTab
            H &= "</tr>"
            H &= "</table> " & vbCrLf

            H &= "</body>" & vbCrLf
            H &= "</html>" & vbCrLf


            Return H
        End Get
    End Property

End Class

Public Class ReportTable
    Public Property Columns() As Integer = 1
    Public Property Rows() As New List(Of Ixleza.ElvaLia.Communication.Email.Report.ReportTableRow)
    ''' <summary>
    ''' Preferred widths keyed by column index; only indexes that were assigned are stored.
    ''' </summary>
    Private ColWidth As New SortedList(Of Integer, Integer)
    Public Sub New(Columns As Integer)
        Me.Columns = Columns
    End Sub

    Public Function AddRow() As ReportTableRow
        Dim r As New ReportTableRow
        Me.Rows.Add(r)

        Return r
    End Function

    ''' <summary>
    ''' Reading an unset index returns 0 rather than throwing; setting one adds or overwrites its
    ''' entry, so the last assignment wins.
    ''' </summary>
    Default Public Property PrefferedWidth(ColIndex As Integer) As Integer
        Get
            If Me.ColWidth.ContainsKey(ColIndex) Then
                Return Me.ColWidth(ColIndex)
            End If

            Return 0
        End Get
        Set(value As Integer)
            If Me.ColWidth.ContainsKey(ColIndex) Then
                Me.ColWidth(ColIndex) = value
            Else
                Me.ColWidth.Add(ColIndex, value)
            End If
        End Set
    End Property

    Public Property FixedLayout() As Boolean = False
    Public Property BorderVisible() As Boolean = True
End Class

''' <summary>
''' Default cell: white background, black 12-pixel text, not bold, no colspan.
''' </summary>
Public Class ReportTableCell
    Sub New()
    End Sub
    Public Property Span() As Integer = 0
    Public Property Content() As String = ""
    Public Property Bold() As Boolean = False
    Public Property TextAlign() As Ixleza.ElvaLia.Communication.Email.Report.TextAlign
    Public Property BackColor() As Color = Color.White
    Public Property ForeColor() As Color = Color.Black
    Public Property FontSize() As Integer = 12
End Class

End Namespace
