Imports Ixleza.ElvaLia.Culture

Public Class CultureTests
    ''' <summary>
    ''' Names each country by its ISO code, as a program's translator would name it.
    ''' </summary>
    Private Class Countries_
        Inherits CountryList
        ''' <summary>
        ''' Fixes the language passed to CountryList to cs.
        ''' </summary>
        Public Sub New(Primary As Countries, Accessible As List(Of Integer), Filter As CountryListOptions)
            MyBase.New(Primary, Accessible, Filter, Languages.cs)
        End Sub
        Public Overrides Sub InitializeCountry(ByRef Info As CountryInfo, Lang As Languages)
            Info.Name = Info.ISOAlpha2
        End Sub
        ''' <summary>
        ''' Exposes FromISOCode to the test; lower-case "sk" still finds Slovakia.
        ''' </summary>
        Public Function Find(Code As String) As CountryInfo
            Return FromISOCode(Code)
        End Function
    End Class

    <Fact>
    Public Sub CountryListPutsPrimaryAccessibleAndNeighboursFirst()
        Dim list As New Countries_(Countries.CZ, New List(Of Integer) From {Countries.PL}, CountryListOptions.Primary_Accessible_Neighbours)
        ' The primary comes first, then the accessible PL, then the neighbours AT, DE and SK.
        Assert.Equal({"CZ", "PL", "AT", "DE", "SK"}, list.Select(Function(c) c.Name).ToArray)
        Assert.Equal(CountryInfoFlags.primary, list(0).Flag)
        Assert.Equal(CountryInfoFlags.neighbour, list(2).Flag)

        Dim all As New Countries_(Countries.CZ, New List(Of Integer), CountryListOptions.All)
        ' All holds one country fewer than the Countries enum has members.
        Assert.Equal([Enum].GetValues(GetType(Countries)).Length - 1, all.Count)
        Dim sk = all.Find("sk")
        Assert.Equal(Countries.SK, sk.Country)
        Assert.Equal(Currencies.EUR, sk.Currency)
        Assert.Equal(Languages.sk, sk.Lang)
        ' The phone prefix is in the 00 form, not with a plus.
        Assert.Equal("00421", sk.PhonePrefix)
    End Sub
End Class
