' Serializable record pairing a product ID with a return text, both given to the only constructor.
Namespace Entities
<Serializable()>
Public Class ProductReturnInformation

    Public Property ProductID() As Integer
    Public Property Text() As String

    Public Sub New(ByVal productID As Integer, ByVal text As String)
        Me.ProductID = productID
        Me.Text = text
    End Sub

End Class
End Namespace
