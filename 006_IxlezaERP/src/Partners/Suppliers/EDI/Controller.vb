' Declares the supplier EDI Controller class, which has no members.
Namespace Partners.Suppliers.EDI
Public Class Controller


End Class
End Namespace
