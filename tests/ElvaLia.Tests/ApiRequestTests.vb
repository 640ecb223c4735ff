Imports System.ComponentModel.DataAnnotations
Imports Ixleza.ElvaLia.Culture
Imports Newtonsoft.Json

''' <summary>
''' Validation of API requests by their data annotations, and their JSON shape through
''' Newtonsoft.Json.
''' </summary>
Public Class ApiRequestTests
    ''' <summary>
    ''' Validates every property and lists the names of the members that failed, in the order found,
    ''' so asserts can compare them exactly.
    ''' </summary>
    Private Shared Function Errors(o As Object) As List(Of String)
        Dim results As New List(Of ValidationResult)
        Validator.TryValidateObject(o, New ValidationContext(o), results, True)
        Return results.SelectMany(Function(r) r.MemberNames).ToList
    End Function

    <Fact>
    Public Sub RequestWithoutTokenFailsValidationAndGoesToJsonAsAnObject()
        Dim request As New Ixleza.Core.API.Partners.Credit.Request
        ' A new Request fails on Language as well as Token, so it starts with no valid Language
        ' either.
        Assert.Equal({"Token", "Language"}, Errors(request))

        request.Token = "abc"
        request.Language = Languages.pl
        Assert.Empty(Errors(request))

        Dim json = JsonConvert.SerializeObject(request)
        ' Newtonsoft writes the enum as its number, 1 for pl, and the round trip below restores
        ' both values.
        Assert.Equal("{""Token"":""abc"",""Language"":1}", json)
        Dim back = JsonConvert.DeserializeObject(Of Ixleza.Core.API.Partners.Credit.Request)(json)
        Assert.Equal("abc", back.Token)
        Assert.Equal(Languages.pl, back.Language)
    End Sub

    <Fact>
    Public Sub RequestWithoutLanguageFailsValidation()
        Dim request As New Ixleza.Core.API.Partners.Credit.Request With {.Token = "abc"}
        Assert.Equal({"Language"}, Errors(request))

        request.Language = Languages.cs
        Assert.Empty(Errors(request))
    End Sub

    <Fact>
    Public Sub OrderRequestNeedsAtLeastOneItem()
        Dim request As New Ixleza.Core.API.Orders.Request With {.Token = "abc", .Language = Languages.pl}
        Assert.Equal({"Items"}, Errors(request))

        ' One empty item is enough: the validator does not descend into the items' own
        ' annotations.
        request.Items.Add(New Ixleza.Core.API.Orders.RequestItem)
        Assert.Empty(Errors(request))
    End Sub

    <Fact>
    Public Sub UnauthenticatedStatusFallsInTheUnauthorizedCategory()
        ' The category has the numeric value 401, the HTTP Unauthorized code.
        Assert.Equal(401, CInt(Ixleza.Core.API.ToResponseStatusCategory(Ixleza.Core.API.ResponseStatus.Unauthenticated)))
    End Sub

    <Fact>
    Public Sub PriceReadWithoutReliabilityHasNoInformation()
        ' A price whose JSON lacks Reliability reads as NoInformation.
        Dim price = JsonConvert.DeserializeObject(Of Ixleza.Core.API.Catalogs.CatalogItemPrice)("{""UnitPrice"":10}")
        Assert.Equal(Ixleza.Core.API.Catalogs.CatalogItemPriceReliability.NoInformation, price.Reliability)
    End Sub
End Class
