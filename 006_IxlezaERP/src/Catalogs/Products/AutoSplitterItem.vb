' One allocation line from AutoSplitter: product, stock card, quantity, and whether stock covers
' it.
Namespace Catalogs.Products
Public Class AutoSplitterItem
    Public Property IDProdukt As Integer = -1
    Public Property IDSkladKarta As Integer = -1
    Public Property QtySplitted As Double = 0
    Public Property Available As Boolean = True
End Class
End Namespace
