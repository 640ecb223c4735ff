Imports System.ComponentModel
Imports Ixleza.ERP.Config

Public Class ConfigurationTests

    ''' <summary>
    ''' Test subclass that opens the protected SetReadOnlyProperty; Plain has no ReadOnly attribute,
    ''' while Declared has one set to False.
    ''' </summary>
    Private Class PlainSettings
        Inherits ConfigurationBase
        Public Property Plain As Integer
        <[ReadOnly](False)>
        Public Property Declared As Integer
        Public Sub MakeReadOnly(name As String, value As Boolean)
            SetReadOnlyProperty(name, value)
        End Sub
    End Class

    ''' <summary>
    ''' An unrelated type, used to check that marking a property read-only leaves other types'
    ''' property descriptors as they were.
    ''' </summary>
    Private Class OtherSettings
        Public Property Other As Integer
    End Class

    <Fact>
    Public Sub ReadOnlyOnAPropertyWithoutTheAttributeLeavesOtherPropertiesEditable()
        Dim cfg As New PlainSettings()
        Try
            ' Plain lacks the attribute, and marking it read-only must not make
            ' OtherSettings.Other read-only; Declared has the attribute and must then report
            ' IsReadOnly through TypeDescriptor.
            cfg.MakeReadOnly("Plain", True)
            cfg.MakeReadOnly("Declared", True)
            Assert.False(TypeDescriptor.GetProperties(GetType(OtherSettings))("Other").IsReadOnly)
            Assert.True(TypeDescriptor.GetProperties(GetType(PlainSettings))("Declared").IsReadOnly)
        Finally
            ' The read-only state is read through TypeDescriptor for the type, not for this
            ' instance, so it is turned off again for the tests that follow.
            cfg.MakeReadOnly("Plain", False)
            cfg.MakeReadOnly("Declared", False)
        End Try
    End Sub

    <Fact>
    Public Sub SettingsThatSharedACodeKeepTheirOwnValues()
        ConfigurationRepository.Loaded = True
        Try
            ' For ACI and for EshopV9, two settings are written one after the other and then both
            ' read back; by the test's name, neither write may overwrite the other's value.
            Dim aci As New Ixleza.ERP.Config.Global.Catalogs.ACI()
            aci.WSPassword = "ws"
            aci.RemoteControlPassword = "remote"
            Assert.Equal("ws", aci.WSPassword)
            Assert.Equal("remote", aci.RemoteControlPassword)
            Dim eshop As New Ixleza.ERP.Config.Global.Internet.EshopV9()
            eshop.MaxLastOrderProductsCount = 25
            eshop.ShowLastBoughtProductsInBasket = True
            Assert.Equal(25, eshop.MaxLastOrderProductsCount)
            Assert.True(eshop.ShowLastBoughtProductsInBasket)
        Finally
            ConfigurationRepository.ResetToDefault(False)
            ConfigurationRepository.Loaded = False
        End Try
    End Sub

End Class
