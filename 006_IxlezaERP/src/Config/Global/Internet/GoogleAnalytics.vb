' Holds the Google Analytics settings: the tracking ID, the store name used on product conversion,
' and a switch for Enhanced Ecommerce. Each is a get/set pair over one numbered entry of the
' Configuration base; the strings fall back to an empty string and the switch falls back to False.
Imports System.ComponentModel

Namespace Config.Global.Internet

    ''' <summary>
    ''' Obsahuje nastavení google analytiky.
    ''' </summary>
    <ConfigurableByBranch>
    <Browsable(True)>
    Public Class GoogleAnalytics
        Inherits Configuration(Of GoogleAnalytics)

#Region "Konfigurace"

        ''' <summary>
        ''' Google Analytics ID.
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("ID")>
        <Category("Google Analytics")>
        <Description("")>
        Public Property ID As String
            Get
                ' The same number links getter and setter; an unset ID reads back as empty.
                Return GetValueString(8110658, "")
            End Get
            Set(value As String)
                SetValueString(8110658, value)
            End Set
        End Property

        ''' <summary>
        ''' Používaný název eshopu samostatně při konverzi produktu
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("* Název eshopu při konverzi")>
        <Category("Google Analytics")>
        <Description("")>
        Public Property ConversionStoreName As String
            Get
                ' This name has its own entry, separate from the ID, so the two are set
                ' independently.
                Return GetValueString(8110668, "")
            End Get
            Set(value As String)
                SetValueString(8110668, value)
            End Set
        End Property

        ''' <summary>
        ''' Zapne Enhanced Ecommerce v GA
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("* Zapnout Enhanced Ecommerce")>
        <Category("Google Analytics")>
        <Description("")>
        Public Property EnhancedEcommerce As Boolean
            Get
                ' With False as the fallback, Enhanced Ecommerce stays off until it is turned on.
                Return GetValueBoolean(8110792, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(8110792, value)
            End Set
        End Property

#End Region

    End Class

End Namespace
