' Holds the data of one generic item-to-item link. The constructor fills everything except price
' and VAT rate, which stay at their zero defaults until set.
Imports Ixleza.ElvaLia.Catalogs.Products

Namespace Catalogs.Products

    ''' <summary>
    ''' Vazba položky na položku (obecná)
    ''' </summary>
    Public Class ChainedItem

        Public Property IDProdukt As Integer = -1

        Public Property IDTyp As TypKarty = TypKarty.Zbozi

        Public Property Cena As Double = 0.0

        Public Property SazbaDPH As Double = 0.0

        Public Property Mnozstvi As Double = 1.0

        Public Property IDStat As Integer = -1

        Public Property ChainedToSupplier As Boolean = True

        Public Sub New(IDProdukt As Integer, IDTyp As TypKarty, Mnozstvi As Double, IDStat As Integer, ChainedToSupplier As Boolean)
            Me.IDProdukt = IDProdukt
            Me.IDTyp = IDTyp
            Me.Mnozstvi = Mnozstvi
            ' A zero quantity is stored as one, so passing 0 gives 1.0. Negative values are kept
            ' as given.
            If Me.Mnozstvi = 0 Then Me.Mnozstvi = 1.0
            Me.IDStat = IDStat
            Me.ChainedToSupplier = ChainedToSupplier
        End Sub

    End Class

End Namespace
