' Gathers the six page-level settings objects used on the motorcycle side under one parent:
' manufacturer, model, engine, construction group, products and product detail. No state is kept
' here. Each read-only property calls Configuration(Of T).Inherit with this instance and returns
' the result, so each child's values come from whatever Inherit builds from this parent. Each
' child is one of the classes with Title, Description and ContentTitle shown below.
Imports System.ComponentModel

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class TecDocMotorcycle
        Inherits Configuration(Of TecDocMotorcycle)

        ''' <summary>
        ''' Parameterless constructor; the class has no fields, only computed properties.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' There is no setter, so the child object cannot be replaced; changes are made through the
        ''' child's own localized-text properties.
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Výběr výrobce")>
        <Category("TecDoc Motorcycle")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Manufacturer() As TecDocMotorcycleManufacturer
            Get
                ' Inherit receives Me, tying the child to this parent. The result is not stored in
                ' a field, so every read calls Inherit again.
                Return Configuration(Of TecDocMotorcycleManufacturer).Inherit(Me)
            End Get
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Výběr modelu")>
        <Category("TecDoc Motorcycle")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Model() As TecDocMotorcycleModel
            Get
                Return Configuration(Of TecDocMotorcycleModel).Inherit(Me)
            End Get
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Výběr motoru")>
        <Category("TecDoc Motorcycle")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Engine() As TecDocMotorcycleEngine
            Get
                ' Engine, like each sibling, names its own child type as the generic argument of
                ' Configuration and as the return type. The two must stay the same type.
                Return Configuration(Of TecDocMotorcycleEngine).Inherit(Me)
            End Get
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Výběr konstrukční skupiny")>
        <Category("TecDoc Motorcycle")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ConstructionGroup() As TecDocMotorcycleConstructionGroup
            Get
                Return Configuration(Of TecDocMotorcycleConstructionGroup).Inherit(Me)
            End Get
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Výběr produktů")>
        <Category("TecDoc Motorcycle")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Products() As TecDocMotorcycleProducts
            Get
                Return Configuration(Of TecDocMotorcycleProducts).Inherit(Me)
            End Get
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Detail produktu")>
        <Category("TecDoc Motorcycle")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ProductDetail() As TecDocMotorcycleProductDetail
            Get
                ' ProductDetail follows the same Inherit pattern as the five properties above. A
                ' new child page type would need its own class plus one more property like these.
                Return Configuration(Of TecDocMotorcycleProductDetail).Inherit(Me)
            End Get
        End Property

    End Class

End Namespace
