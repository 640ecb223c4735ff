Imports Ixleza.ElvaLia.Documents

Namespace Documents.SystemBasket

    Public Class SystemBasket
        Inherits ERP.Documents.Document(Of SystemBasket, SystemBasketAmount, SystemBasketItem)
        Implements ISystemBasket

        ''' <summary>
        ''' This library holds no print form for the system basket; reading this property always throws.
        ''' </summary>
        Public Overrides ReadOnly Property PrintableForm As IO.MemoryStream
            Get
                Throw New NotImplementedException()
            End Get
        End Property


#Region " Constructors "

#Region " New "

        ''' <summary>
        ''' A new basket always starts with ID -1.
        ''' </summary>
        Public Sub New()
            MyBase.New(-1)
        End Sub

#End Region

#End Region

    End Class


End Namespace
