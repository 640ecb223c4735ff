' Four plain strings, one per cart action, with no logic; each stays Nothing until set.
Namespace Entities.Seo
    <Serializable()>
    Public Class ConversionCodesObject
        Public Property AddToCart As String
        Public Property RemoveFromCart As String
        Public Property IncrementInCart As String
        Public Property DecrementInCart As String
    End Class
End Namespace
