Imports Ixleza.ERP.Catalogs
Imports Ixleza.ERP.Catalogs.Products.DeliveryTimes

Public Class CatalogTests

    <Fact>
    Public Sub TransitOverTheWeekendIsExtendedToTheNextBusinessDay()
        ' NonBussinesDaysExtendDelivery is shared state, so its value is saved here and put back
        ' in the Finally.
        Dim saved = SupplierDeliveryTimes.NonBussinesDaysExtendDelivery
        Try
            SupplierDeliveryTimes.NonBussinesDaysExtendDelivery = True
            Dim rule As New SupplierDelivery(1, 2, -1, New TimeSpan(10, 0, 0), New TimeSpan(1, 0, 0, 0), SupplierType.supplier)
            rule.ValidDaysOfWeek.AddRange({DayOfWeek.Monday, DayOfWeek.Tuesday, DayOfWeek.Wednesday, DayOfWeek.Thursday, DayOfWeek.Friday})

            ' Only Monday to Friday are valid. An order on Thursday at 9:00 gives Friday at 10:00,
            ' while one on Friday at 9:00 would land on Saturday and is pushed over the weekend to
            ' Monday at 10:00.
            Assert.Equal(New Date(2026, 12, 18, 10, 0, 0), rule.NearestSupplierDelivery(New Date(2026, 12, 17, 9, 0, 0)))
            Assert.Equal(New Date(2026, 12, 21, 10, 0, 0), rule.NearestSupplierDelivery(New Date(2026, 12, 18, 9, 0, 0)))
        Finally
            SupplierDeliveryTimes.NonBussinesDaysExtendDelivery = saved
        End Try
    End Sub

    <Fact>
    Public Sub DeliveryTimesOfAnArticleWithoutCatalogueItemGroupToAnEmptyList()
        ' An article with an empty DeliveryTimes and no catalogue item group must give an empty
        ' DeliveryTimesGrouped rather than fail.
        Dim article As New CombinedArticle(InformationSourcePrefference.Combined) With {.DeliveryTimes = New Ixleza.ERP.Entities.DeliveryTimes}
        Assert.Empty(article.DeliveryTimesGrouped)
    End Sub

End Class
