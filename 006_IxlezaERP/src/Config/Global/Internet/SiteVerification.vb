' Holds the verification codes for several webmaster and verification services: Google Search
' Console, Bing, Seznam, Yandex and Facebook. Each one is a string property over one numbered
' entry of the Configuration base, read with an empty-string fallback, and the class is reached as
' the SiteVerification section of ExternalTools. No property depends on another, so they can be
' set in any order.
Imports System.ComponentModel

Namespace Config.Global.Internet

    ''' <summary>
    ''' Verifikace stránek.
    ''' </summary>
    <ConfigurableByBranch>
    <Browsable(True)>
    Public Class SiteVerification
        Inherits Configuration(Of SiteVerification)

#Region "Konfigurace"

        ''' <summary>
        ''' Google Search Console
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Google Search Console")>
        <Category("Site Verification")>
        <Description("")>
        Public Property GoogleSearchConsoleSiteVerification As String
            Get
                ' Each service has its own number, and getter and setter must keep using the same
                ' one.
                Return GetValueString(8110561, "")
            End Get
            Set(value As String)
                SetValueString(8110561, value)
            End Set
        End Property

        ''' <summary>
        ''' Bing Webmaster Tools
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Bing Webmaster Tools")>
        <Category("Site Verification")>
        <Description("")>
        Public Property BingWebMasterToolsSiteVerification As String
            Get
                ' The Bing code reads back as blank until one is stored.
                Return GetValueString(8110562, "")
            End Get
            Set(value As String)
                SetValueString(8110562, value)
            End Set
        End Property

        ''' <summary>
        ''' Seznam Webmaster
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Seznam Webmaster")>
        <Category("Site Verification")>
        <Description("")>
        Public Property SeznamWebMasterToolsSiteVerification As String
            Get
                ' The numbers need not follow the order of the properties: this one and the Yandex
                ' one below are simply distinct keys.
                Return GetValueString(8110564, "")
            End Get
            Set(value As String)
                SetValueString(8110564, value)
            End Set
        End Property

        ''' <summary>
        ''' Yandex Webmaster
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Yandex Webmaster")>
        <Category("Site Verification")>
        <Description("")>
        Public Property YandexWebMasterToolsSiteVerification As String
            Get
                ' The Yandex code has its own entry, and an unset one reads as empty.
                Return GetValueString(8110563, "")
            End Get
            Set(value As String)
                SetValueString(8110563, value)
            End Set
        End Property

        ''' <summary>
        ''' Facebook Verification
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Facebook Verification")>
        <Category("Site Verification")>
        <Description("")>
        Public Property FacebookSiteVerification As String
            Get
                ' The Facebook verification code is kept here, apart from the Pixel ID in the
                ' Facebook section, which uses a different number.
                Return GetValueString(8111010, "")
            End Get
            Set(value As String)
                SetValueString(8111010, value)
            End Set
        End Property

#End Region

    End Class
End Namespace
