' Declares an empty Processor class in the goods rotation namespace.
Imports Ixleza.ElvaLia

Namespace BI.GoodsRotation

    Public Class Processor

    End Class

End Namespace
