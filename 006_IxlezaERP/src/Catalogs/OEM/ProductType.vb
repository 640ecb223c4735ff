Namespace Catalogs.OEM
    ''' <summary>
    ''' Kind of item on either side of a CROSS_Rozklady decomposition: the whole article and the
    ''' parts it consists of.
    ''' </summary>
    Public Enum ProductType
        Article = 1
        Part = 2
    End Enum
End Namespace
