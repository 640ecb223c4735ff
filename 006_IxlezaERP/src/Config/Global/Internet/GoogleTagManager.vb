' Holds the Google Tag Manager settings: the container ID, a default affiliation name, the
' date-time format used in the data layer, and two on/off switches. Every property reads and
' writes one numbered entry through the typed helpers of Configuration(Of GoogleTagManager). The
' strings fall back to an empty string, or to dd.MM.yyyy for the date format, and both switches
' fall back to False.
Imports System.ComponentModel

Namespace Config.Global.Internet

    ''' <summary>
    ''' Nastavení Google tag manager.
    ''' </summary>
    <ConfigurableByBranch>
    <Browsable(True)>
    Public Class GoogleTagManager
        Inherits Configuration(Of GoogleTagManager)

#Region "Konfigurace"

        ''' <summary>
        ''' Google Tag Manager ID.
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("ID")>
        <Category("Google Tag Manager")>
        <Description("")>
        Public Property ID As String
            Get
                ' The ID is stored as given; an unset value reads back as the empty fallback.
                Return GetValueString(8110656, "")
            End Get
            Set(value As String)
                SetValueString(8110656, value)
            End Set
        End Property

        ''' <summary>
        ''' Defaultní název affiliate.
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Defaultní název affiliate")>
        <Category("Google Tag Manager")>
        <Description("")>
        Public Property DefaultAffiliation As String
            Get
                ' The empty fallback means no affiliation name is present unless one is
                ' configured.
                Return GetValueString(8110839, "")
            End Get
            Set(value As String)
                SetValueString(8110839, value)
            End Set
        End Property

        ''' <summary>
        ''' Formát data a času v datové vrstvě.
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("* Formát data a času v datové vrstvě")>
        <Category("Google Tag Manager")>
        <Description("Default: dd.MM.yyyy")>
        Public Property DataLayerDateTimeFormat As String
            Get
                ' This fallback must stay in step with the Default named in the Description
                ' attribute, which shows the same pattern to users.
                Return GetValueString(8111020, "dd.MM.yyyy")
            End Get
            Set(value As String)
                SetValueString(8111020, value)
            End Set
        End Property

        ''' <summary>
        ''' Rozpozná, zda má GTM nastavenou datovou vrstvu nebo ne.
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("* Zapnout datovou vrstvu")>
        <Category("Google Tag Manager")>
        <Description("")>
        Public Property IsDataLayerEnabled As Boolean
            Get
                ' Falls back to False, so the data layer stays off until it is enabled.
                Return GetValueBoolean(8110820, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(8110820, value)
            End Set
        End Property

        ''' <summary>
        ''' Zapne načítání objemu balení v litrech z Identifikátoru A.
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("* Zapnout objem balení v litrech")>
        <Category("Google Tag Manager")>
        <Description("Speciální nastavení pro načítání objemu balení v litrech z Identifikátoru A")>
        Public Property IsProductVolumeFromIdentifierAEnabled As Boolean
            Get
                ' Also off by default; its Description marks it as a special setting for reading
                ' package volume in litres from Identifier A.
                Return GetValueBoolean(8110825, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(8110825, value)
            End Set
        End Property

#End Region

    End Class

End Namespace
