' Holds a quantity and price pair that the constructor sets once and that can only be read
' afterwards.
Namespace Prices.Product
<Serializable()>
Public Class TemporaryIndividualPrice
    Private _mnozstvi As Decimal = 0
    Private _cena As Decimal = 0

    Public Sub New(ByVal mnozstvi As Decimal, ByVal cena As Decimal)
        _mnozstvi = mnozstvi
        _cena = cena
    End Sub

    Public ReadOnly Property Mnozstvi As Decimal
        Get
            Return _mnozstvi
        End Get
    End Property

    Public ReadOnly Property Cena As Decimal
        Get
            Return _cena
        End Get
    End Property


End Class
End Namespace
