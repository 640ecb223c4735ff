' Declares the public class RCPrice in the Prices namespace, with no members.
Namespace Prices
    Public Class RCPrice

    End Class
End Namespace
