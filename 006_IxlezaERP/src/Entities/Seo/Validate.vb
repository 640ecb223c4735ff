' Removes every double-quote and single-quote character from the given text.
Namespace Entities.Seo
Public Module Validate
    Public Function ToString(text As String) As String
        If Not String.IsNullOrWhiteSpace(text) Then
            Return text.Replace("""", "").Replace("'", "")
        End If
        ' Null, empty or whitespace-only input ends here and yields an empty string.
        Return String.Empty
    End Function
End Module
End Namespace
