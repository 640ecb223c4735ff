Imports Ixleza.ERP
Imports Ixleza.ERP.Ecommerce.XMLFeed
Imports Ixleza.ERP.Transportation.LabelServices

' The marketplace side of BaseLinker. The settings cache stands for a loaded configuration;
' nothing reaches the database.
Public Class WebControllerTests

    <Fact>
    Public Sub FeedNameKeepsTheAdditionalNameWhenItAlreadyHoldsTheBrand()
        ' With Loaded set to True, Configuration uses the settings cache without loading; Finally
        ' resets it so other tests start unloaded.
        Config.ConfigurationRepository.Loaded = True
        Try
            Dim web As New BaseLinker.WebController("", New Dictionary(Of String, String), 1)
            ' The name already opens with the brand, so the result is the name plus the additional
            ' name, with the brand not put in front again.
            Assert.Equal("Bosch filtr olejový", web.GetNameSpecific("Bosch filtr", "olejový", "Bosch", False, "K1", "TD1", New EshopConfiguration, New ExportTypeConfiguration))
        Finally
            Config.ConfigurationRepository.Loaded = False
        End Try
    End Sub

    <Fact>
    Public Sub AnUnknownActionIsAnsweredAsUnsupported()
        Config.ConfigurationRepository.Loaded = True
        Try
            ' The stored password equals bl_pass, so the request passes the password check and a
            ' refusal can only be for the OrdersList action.
            Config.Configuration(Of Config.Global.BaseLinker).O().BaselinkerMarketplacePass = "heslo"
            Dim web As New BaseLinker.WebController("", New Dictionary(Of String, String) From {{"bl_pass", "heslo"}, {"action", "OrdersList"}}, 1)
            Assert.Contains("""error_code"":""unsupported_action""", web.ProcessRequest())
        Finally
            Config.Configuration(Of Config.Global.BaseLinker).O().BaselinkerMarketplacePass = ""
            Config.ConfigurationRepository.Loaded = False
        End Try
    End Sub

End Class
