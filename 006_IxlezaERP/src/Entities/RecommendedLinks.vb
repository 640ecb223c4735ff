' Holds a list of named links, each with a URL and a target-blank flag; Items starts as an empty
' list, so callers can add without a null check.
Namespace Entities
    Public Class RecommendedLinks

        Public Property Items As List(Of RecommendedLinkItem) = New List(Of RecommendedLinkItem)

        Public Sub New()

        End Sub

    End Class

    Public Class RecommendedLinkItem
        Public Property Name As String
        Public Property URL As String
        Public Property IsTargetBlank As Boolean

        Sub New(name As String, url As String, isTagetBlank As Boolean)
            Me.Name = name
            Me.URL = url
            Me.IsTargetBlank = isTagetBlank
        End Sub

    End Class

End Namespace
