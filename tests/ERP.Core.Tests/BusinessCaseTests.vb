Imports Ixleza.ERP.BusinessCases

Public Class BusinessCaseTests

    <Fact>
    Public Sub ADocumentLinkIsNotLookedUpAsAnotherTypesItem()
        ' GetIDPripadu picks the table by the link type's value.
        Assert.NotEqual(CInt(TypVazby.NabidkaDodavatelePolozka), CInt(TypVazby.ObjednavkaDodavateli))
        Assert.NotEqual(CInt(TypVazby.ObjednavkaDodavateliPolozkaNeprima), CInt(TypVazby.PrijatyDodaciList))
    End Sub

End Class
