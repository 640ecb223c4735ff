' Groups the editable texts for one web page kind: meta title, meta description and the heading
' shown as "Nadpis stránky". Each property is a view over the Configuration base. The getter
' returns GetValueLocalizedString for a fixed key, and the setter calls SetValueLocalizedString
' with that key, so this class holds no state and adds no rules on top.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class TecDocCommercialVehicleManufacturer
        Inherits Configuration(Of TecDocCommercialVehicleManufacturer)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Browsable, DisplayName and Category come from System.ComponentModel and decide whether,
        ''' where and under what label a property grid shows this entry.
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta title")>
        <Category("TecDoc Manufacturer")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title() As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110845)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                ' The setter uses the same key as the getter above, as the other two properties do
                ' with theirs.
                SetValueLocalizedString(8110845L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Meta description")>
        <Category("TecDoc Manufacturer")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description() As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8110846)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110846L, value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Nadpis stránky")>
        <Category("TecDoc Manufacturer")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle() As SortedList(Of Languages, String)
            Get
                ' The heading key follows the description key. Each key appears only in its own
                ' property's getter and setter.
                Return GetValueLocalizedString(8110847)
            End Get
            Set(ByVal value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110847L, value)
            End Set
        End Property

    End Class

End Namespace
