' Base catalog request whose flags choose which extra data to return. Deposits and cashback
' default to on, and the others default to off.
Namespace Catalogs

Public MustInherit Class Request

    Inherits Ixleza.Core.API.Request


    Public Property GetEANCodes As Boolean = False

    Public Property GetOECodes As Boolean = False


    Public Property GetServices As Boolean = False

    Public Property GetDeposits As Boolean = True

    Public Property GetCashBack As Boolean = True

End Class

End Namespace
