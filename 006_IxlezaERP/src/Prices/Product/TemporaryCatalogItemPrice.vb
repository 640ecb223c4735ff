Namespace Prices.Product
''' <summary>
''' The price entry of one product that TemporaryCatalogItemPriceResult keys by IDProdukt. -1 marks
''' the empty entry returned for an unknown product.
''' </summary>
<Serializable()>
Public Class TemporaryCatalogItemPrice

    Public Sub New(ByVal IDProdukt As Integer)
        Me.IDProdukt = IDProdukt
    End Sub

    Public ReadOnly Property IDProdukt As Integer
    ''' <summary>
    ''' Set by TemporaryCatalogItemPriceResult.Add to the list's value.
    ''' </summary>
    Public Property CurrencyDigits As Integer = 2

End Class
End Namespace
