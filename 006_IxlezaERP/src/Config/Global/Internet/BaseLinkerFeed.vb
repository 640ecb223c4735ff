' Holds the per-language text templates for the BaseLinker product feed: a product-name template
' and a product-description template. Each property is a thin wrapper that reads and writes one
' numbered entry through the localized-string helpers inherited from Configuration(Of
' BaseLinkerFeed), so no value lives in a field here. The class is reached as the BaseLinker
' section of ExternalTools.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet

    ''' <summary>
    ''' Obsahuje nastavení šablon pro feed.
    ''' </summary>
    <ConfigurableByBranch>
    <Browsable(True)>
    Public Class BaseLinkerFeed
        Inherits Configuration(Of BaseLinkerFeed)

#Region "Konfigurace"

        ''' <summary>
        ''' Šablona pro nazev produktu.
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Šablona pro nazev produktu")>
        <Category("Baselinker Feed")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ProductName As SortedList(Of Languages, String)
            Get
                ' Getter and setter pass the same number, so a list set here is the one read back;
                ' each property in these files uses a number of its own.
                Return GetValueLocalizedString(8111018)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8111018, value)
            End Set
        End Property

        ''' <summary>
        ''' Šablona pro popis produktu.
        ''' </summary>
        <ConfigurableByBranch>
        <Browsable(True)>
        <DisplayName("Šablona pro popis produktu")>
        <Category("Baselinker Feed")>
        <Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ProductDescription As SortedList(Of Languages, String)
            Get
                Return GetValueLocalizedString(8111017)
            End Get
            Set(value As SortedList(Of Languages, String))
                SetValueLocalizedString(8111017, value)
            End Set
        End Property

#End Region

    End Class

End Namespace
