' Serializable image reference holding a plain URL and an optional iframe URL.
Namespace Entities
<Serializable()>
Public Class ProductImage

    Public Property Url() As String
    Public Property IframeUrl() As String

    ''' <summary>
    ''' True when IframeUrl has any non-whitespace text; Nothing, empty or blank gives False.
    ''' </summary>
    Public ReadOnly Property IsIframe() As Boolean
        Get
            Return Not String.IsNullOrWhiteSpace(IframeUrl)
        End Get
    End Property

    Public Sub New(ByVal url As String, ByVal iframeUrl As String)
        Me.Url = url
        Me.IframeUrl = iframeUrl
    End Sub

End Class
End Namespace
