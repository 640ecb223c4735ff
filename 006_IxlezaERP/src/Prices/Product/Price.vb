Namespace Prices.Product

  Partial Public Class Price

    ''' <summary>
    ''' An empty price of IDProduct in the current culture currency: zero prices, rate 1, VAT rate
    ''' 0, and Valid False until a price list fills it (see New(PriceParams)).
    ''' </summary>
    Public Sub New(IDProduct As Integer)
      MyBase.New(Culture.Currency.ID, Culture.Currency.ID, 0, 0, 0, 0, 1, 0)
      Me.IDProduct = IDProduct
    End Sub

    ''' <summary>
    ''' An empty price for no product (IDProduct -1).
    ''' </summary>
    Public Sub New()
      Me.New(-1)
    End Sub

  End Class

End Namespace
