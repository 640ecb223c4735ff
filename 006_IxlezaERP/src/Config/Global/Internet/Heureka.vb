' Holds the Heureka settings: the conversion-measurement ID, the ID for the customer-verification
' service, the language variant, and a nested section of feed templates. The Heureka values are
' strings read through the Configuration base with fallbacks, and HeurekaFeed is obtained from the
' Heureka instance through Inherit(Me) on each read. HeurekaFeed wraps two per-language templates,
' one for the product name and one for the description.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet

    ''' <summary>
    ''' The class passes itself as the type argument of Configuration, the same pattern every
    ''' section in these files uses.
    ''' </summary>
    <ConfigurableByBranch>
    <Browsable(True)>
    Public Class Heureka
        Inherits Configuration(Of Heureka)

#Region "Konfigurace"

        ''' <summary>
        ''' ID Měření konverzí
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("* ID Měření konverzí")>
        <Category("Heureka")>
        <Description("")>
        Public Property ConversionKey As String
            Get
                Return GetValueString(8110631, "")
            End Get
            Set(value As String)
                SetValueString(8110631, value)
            End Set
        End Property

        ''' <summary>
        ''' ID Oveřeno zákazníky
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("ID Oveřeno zákazníky")>
        <Category("Heureka")>
        <Description("")>
        Public Property IDOverenoZakazniky As String
            Get
                ' In code the property keeps the name IDOverenoZakazniky as declared, while the
                ' grid shows the DisplayName text.
                Return GetValueString(8110632, "")
            End Get
            Set(value As String)
                SetValueString(8110632, value)
            End Set
        End Property

        ''' <summary>
        ''' Jazykovy typ heureky
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Jazykovy typ heureky")>
        <Category("Heureka")>
        <Description("cz or sk")>
        Public Property [Type] As String
            Get
                ' Type is bracketed because it is a reserved word in Visual Basic. When nothing is
                ' stored, the getter returns cz, one of the two choices named in the Description;
                ' the value is not checked against those choices here.
                Return GetValueString(8110633, "cz")
            End Get
            Set(value As String)
                SetValueString(8110633, value)
            End Set
        End Property

        ''' <summary>
        ''' Šablony pro feed heureka cz/sk 
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Šablony pro feed heureka cz/sk ")>
        <Category("Heureka")>
        <Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property HeurekaFeed As HeurekaFeed
            Get
                ' Read-only, so the feed templates are changed through the properties of
                ' HeurekaFeed.
                Return Configuration(Of HeurekaFeed).Inherit(Me)
            End Get
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Both templates share the Heureka Feed category, so the grid groups them together.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch>
    Public Class HeurekaFeed
        Inherits Configuration(Of HeurekaFeed)

#Region "Konfigurace"

        ''' <summary>
        ''' Nazev produktu
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Název produktu")>
        <Category("Heureka Feed")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ProductName As SortedList(Of Languages, String)
            Get
                ' Getter and setter use the same number, and the list is keyed by Languages, which
                ' gives one template per language.
                Return GetValueLocalizedString(8110803)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110803, value)
            End Set
        End Property

        ''' <summary>
        ''' Popis produktu
        ''' </summary>
        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Popis produktu")>
        <Category("Heureka Feed")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ProductDescription As SortedList(Of Languages, String)
            Get
                ' The description template has its own number, so it never shares an entry with
                ' the name template.
                Return GetValueLocalizedString(8110804)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8110804, value)
            End Set
        End Property

#End Region

    End Class

End Namespace
