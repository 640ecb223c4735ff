Imports Ixleza.ERP.BusinessCases

Public Class BusinessCaseTests

    <Fact>
    Public Sub ASupplierOrderIsNotLookedUpAsASupplierOfferItem()
        ' GetIDPripadu picks the table by the link type's value.
        Assert.NotEqual(CInt(TypVazby.NabidkaDodavatelePolozka), CInt(TypVazby.ObjednavkaDodavateli))
    End Sub

End Class
