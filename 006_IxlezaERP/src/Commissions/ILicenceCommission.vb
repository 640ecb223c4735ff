' Declares an empty class with no members in the Commissions namespace.
Namespace Commissions
    Public Class ILicenceCommission

    End Class
End Namespace
