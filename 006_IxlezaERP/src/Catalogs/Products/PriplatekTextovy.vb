' Holds a product ID, a price and a name together; the constructor sets all three, and otherwise
' the defaults are -1, 0 and empty.
Namespace Catalogs.Products
Public Class PriplatekTextovy

    Public Sub New(ByVal iIDProdukt As Integer, ByVal iCena As Double, ByVal iNazev As String)
        IDProdukt = iIDProdukt
        Nazev = iNazev
        Cena = iCena
    End Sub

    Public Property IDProdukt As Integer = -1

    Public Property Nazev As String = ""
    Public Property Cena As Double = 0

End Class
End Namespace
