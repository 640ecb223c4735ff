' Wraps a list of ReplacementItem that starts empty rather than Nothing.
Namespace Entities

    Public Class Replacements
        Public Property Items As New List(Of ReplacementItem)
    End Class

End Namespace
