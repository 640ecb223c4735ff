' Accumulates SQL text fluently: Append prefixes each fragment with a line break and Comma adds ",
' ", and both return the same instance. Example: Append("SELECT a").Comma().Append("b") yields a
' newline, "SELECT a, ", a newline, then "b".
Namespace SQLClient
    Public Class SQLQuery
        Protected iText As String = ""
        Property Text As String
            Get
                Return iText
            End Get
            Set(value As String)
                iText = value
            End Set
        End Property
        Public Function Append(SQL As String) As SQLQuery
            iText &= vbNewLine & SQL
            Return Me
        End Function
        Public Function Comma() As SQLQuery
            iText &= ", "
            Return Me
        End Function
        Public Sub Clear()
            iText = ""
        End Sub
    End Class
End Namespace
