' Holds the meta title, meta description and page heading for the search product-listing page,
' each as a per-language string map. Each property reads through GetValueLocalizedString and
' writes through SetValueLocalizedString with a fixed number, 8110595, 8110596 or 8110597. The
' class keeps no fields of its own, and Search reaches it through its Products property via
' Configuration(Of SearchProducts).Inherit.
Imports Ixleza.Core.Configuration
Imports Ixleza.ElvaLia

Namespace Config.Global.Internet
    <System.ComponentModel.Browsable(True)>
    <ConfigurableByBranch>
    Public Class SearchProducts
        Inherits Configuration(Of SearchProducts)

        ''' <summary>
        ''' Title is a SortedList keyed by language, so each language has at most one title;
        ''' languages with no entry are simply absent from the list.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Meta title")>
        <System.ComponentModel.Category("Search products")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Title As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                ' Key 8110595 appears twice in this property, once in the getter and once in the
                ' setter as 8110595L; both must stay equal.
                Return GetValueLocalizedString(8110595)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110595L, value)
            End Set
        End Property

        ''' <summary>
        ''' Description uses key 8110596; its entries are independent of Title, so filling one
        ''' language in Title does not fill it here.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Meta description")>
        <System.ComponentModel.Category("Search products")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Description As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110596)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110596L, value)
            End Set
        End Property

        ''' <summary>
        ''' ContentTitle uses 8110597, the last key of this class, and is placed directly below
        ''' SearchProductDetail's 8110598.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Nadpis stránky")>
        <System.ComponentModel.Category("Search products")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ContentTitle As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110597)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110597L, value)
            End Set
        End Property
    End Class
End Namespace
