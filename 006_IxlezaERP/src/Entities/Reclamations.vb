' Holds only a Permissions enum, valued 1 to 3 as in ProductReturns.
Namespace Entities
    Public Class Reclamations
        Enum Permissions As Integer
            None = 1
            Read = 2
            ReadWrite = 3
        End Enum
    End Class
End Namespace
