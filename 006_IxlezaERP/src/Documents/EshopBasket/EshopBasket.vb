Imports Ixleza.ElvaLia.Documents

Namespace Documents.EshopBasket

    ''' <summary>
    ''' Třída definuje zboží, které bylo vloženo do košíku Eshop pro konkrétní zákazníky (provozovnu)
    ''' </summary>
    Public Class EshopBasket
        Inherits Document(Of EshopBasket, EshopBasketAmount, EshopBasketItem)
        Implements IEshopBasket

        ''' <summary>
        ''' The basket document always starts with ID -1; there is no constructor taking an ID.
        ''' </summary>
        Public Sub New()
            MyBase.New(-1)
        End Sub

        Public Overrides ReadOnly Property PrintableForm As IO.MemoryStream
            Get
                ' A basket has no printable form; reading this property always throws.
                Throw New NotImplementedException()
            End Get
        End Property

    End Class

End Namespace
