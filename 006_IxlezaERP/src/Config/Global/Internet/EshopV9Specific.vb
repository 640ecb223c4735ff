Imports System.ComponentModel

Namespace Config.Global.Internet

    ''' <summary>
    ''' Catalogue settings of the V9 e-shop (EshopV9.KatalogsOptions).
    ''' </summary>
    <ConfigurableByBranch()>
    <Browsable(True)>
    Public Class EshopV9CatalogOptions
        Inherits Configuration(Of EshopV9CatalogOptions)
    End Class

    ''' <summary>
    ''' Settings of the V9 e-shop run as B2C (EshopV9.B2C).
    ''' </summary>
    <ConfigurableByBranch()>
    <Browsable(True)>
    Public Class EshopV9B2CSpecific
        Inherits Configuration(Of EshopV9B2CSpecific)

        ''' <summary>
        ''' Transport service (ID) offered to a customer who has none of their own; -1 none.
        ''' </summary>
        <Browsable(True),
         ConfigurableByBranch()>
        <DisplayName("Výchozí způsob dopravy")>
        <Category("B2C")>
        <Description("")>
        Public Property DefaultTransportService As Integer
            Get
                Return GetValueInteger(EshopV9SettingCodes.B2CDefaultTransportService, -1)
            End Get
            Set(value As Integer)
                SetValueInteger(EshopV9SettingCodes.B2CDefaultTransportService, value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Settings of the V9 e-shop run as B2B (EshopV9.B2B).
    ''' </summary>
    <ConfigurableByBranch()>
    <Browsable(True)>
    Public Class EshopV9B2BSpecific
        Inherits Configuration(Of EshopV9B2BSpecific)
    End Class

End Namespace
