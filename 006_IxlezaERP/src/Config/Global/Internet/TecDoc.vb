' Groups the TecDoc catalogue settings into four nested sections: the reverse tree and the vehicle
' searches for personal cars, commercial vehicles and motorcycles. TecDoc stores nothing itself;
' each read-only property calls Configuration(Of T).Inherit(Me), so the section is derived from
' this TecDoc instance on every access. TecDoc is itself reached from SeoModul, so these sections
' sit two levels below that node.
Imports System.ComponentModel

Namespace Config.Global.Internet

    ''' <summary>
    ''' Obsahuje konfiguraci týkající se katalogu TecDoc.
    ''' </summary>
    <ConfigurableByBranch>
    <Browsable(True)>
    Public Class TecDoc
        Inherits Configuration(Of TecDoc)

#Region "Konfigurace"

        ''' <summary>
        ''' Reverzní strom.
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Reverzní strom")>
        <Category("TecDoc")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ReverseTree As ReverseTree
            Get
                ' There is no setter; the reverse tree is edited through the properties of its own
                ' section.
                Return Configuration(Of ReverseTree).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Konfigurace vyhledávání osobních automobilů.
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Osobní automobily")>
        <Category("TecDoc")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property TecDocPersonalVehicle As TecDocPersonalVehicle
            Get
                ' Each vehicle kind has its own section type, which keeps their search settings
                ' separate.
                Return Configuration(Of TecDocPersonalVehicle).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Konfigurace vyhledávání nákladních automobilů.
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nákladní automobily")>
        <Category("TecDoc")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property TecDocCommercialVehicle As TecDocCommercialVehicle
            Get
                ' Same pattern for commercial vehicles; only the type argument differs.
                Return Configuration(Of TecDocCommercialVehicle).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Konfigurace vyhledávání motocyklů.
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Motocykly")>
        <Category("TecDoc")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property TecDocMotorcycle As TecDocMotorcycle
            Get
                ' Same pattern again for motorcycles, derived from this TecDoc instance on each
                ' read.
                Return Configuration(Of TecDocMotorcycle).Inherit(Me)
            End Get
        End Property

#End Region

    End Class

End Namespace
