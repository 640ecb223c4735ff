' Exposes per-branch GDPR and privacy settings to a property-grid editor. Each HTML document is
' read and written through ConfigurationRepository under its own fixed numeric key combined with
' IDBranch, so every branch keeps a separate, localizable text. A fourth, read-only entry exposes
' a nested EshopV9Privacy settings object in the same grid.
Imports Ixleza.ERP.Config.[Global].Internet

Namespace Config.Global.Privacy
<ConfigurableByBranch>
Public Class Privacy : Inherits Configuration(Of Privacy)

    <System.ComponentModel.Browsable(True)>
    <ConfigurableByBranch()>
    <System.ComponentModel.DisplayName("Používání cookies (HTML)")>
    <System.ComponentModel.Category("GDPR")>
    <System.ComponentModel.Description("Dokument, vysvětlující způsob využívání cookies.")>
    <CustomEditor(CustomEditors.HTMLEditorLocalizable)>
    <CustomConverter(CustomConverters.HTMLConverterLocalizable)>
    Public Property GDPRCookies As Config.HTMLPage
        Get
            ' Reads the cookie document for the current IDBranch. The setter below must use the
            ' same key, or saved edits would not be read back here.
            Return ConfigurationRepository.GetValueHTML(108110088L, IDBranch)
        End Get
        Set(value As Config.HTMLPage)
            ConfigurationRepository.SetValueHTML(108110088L, value, IDBranch)
        End Set
    End Property

    <System.ComponentModel.Browsable(True)>
    <ConfigurableByBranch()>
    <System.ComponentModel.DisplayName("Zásady ochrany osobních údajů (HTML)")>
    <System.ComponentModel.Category("GDPR")>
    <System.ComponentModel.Description("Celé znění informačního memoranda o ochraně osobních údajů dle nařízení GDPR.")>
    <CustomEditor(CustomEditors.HTMLEditorLocalizable)>
    <CustomConverter(CustomConverters.HTMLConverterLocalizable)>
    Public Property GDPRPrivacyPolicy As Config.HTMLPage
        Get
            ' The privacy policy has its own key, distinct from the cookie and marketing
            ' documents. Changing a key here without changing the setter would split reads from
            ' writes.
            Return ConfigurationRepository.GetValueHTML(108110089L, IDBranch)
        End Get
        Set(value As Config.HTMLPage)
            ConfigurationRepository.SetValueHTML(108110089L, value, IDBranch)
        End Set
    End Property

    <System.ComponentModel.Browsable(True)>
    <ConfigurableByBranch()>
    <System.ComponentModel.DisplayName("Marketingový souhlas (HTML)")>
    <System.ComponentModel.Category("GDPR")>
    <System.ComponentModel.Description("Celé znění souhlasu se zpracováním údajů pro marketingové účely dle nařízení GDPR.")>
    <CustomEditor(CustomEditors.HTMLEditorLocalizable)>
    <CustomConverter(CustomConverters.HTMLConverterLocalizable)>
    Public Property GDPRMarketingConsent As Config.HTMLPage
        Get
            ' Same read/write pattern as the two documents above, keyed separately for the
            ' marketing consent text.
            Return ConfigurationRepository.GetValueHTML(108110090L, IDBranch)
        End Get
        Set(value As Config.HTMLPage)
            ConfigurationRepository.SetValueHTML(108110090L, value, IDBranch)
        End Set
    End Property

    <System.ComponentModel.Browsable(True)>
    <ConfigurableByBranch>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    <System.ComponentModel.DisplayName("Nastavení ochrany soukromí")>
    <System.ComponentModel.Category("Eshop V9")>
    <System.ComponentModel.Description("")>
    Public ReadOnly Property PrivacyConfiguration As EshopV9Privacy
        Get
            ' The object comes from Configuration(Of EshopV9Privacy).Inherit, given this instance.
            ' The property has no setter, so the object itself cannot be swapped out through it.
            Return Configuration(Of EshopV9Privacy).Inherit(Me)
        End Get
    End Property

End Class

End Namespace
