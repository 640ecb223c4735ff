Imports Ixleza.ERP.Partners.Suppliers.EDI

' The capability flags of a supplier's EDI interface.
Public Class EDIInfoAttributeTests

    <Fact>
    Public Sub AnInterfaceValueWithoutAMemberHasNoCapabilities()
        Dim info As EDIInfoAttribute = Utils.EDIInfo(CType(0, E_EDIInterface))
        Assert.Equal("", info.EDIName)
        Assert.False(info.OrdersAllowed)
    End Sub

End Class
