' Declares three more settings classes under Config.Global. SearchCode covers catalog-code search
' options, Project.General covers charged-task and client-zone settings, and
' Salaries.SalaryDesigner holds a commission flag. Project.General and SalaryDesigner read and
' write through the inherited keyed accessors. SearchCode instead keeps plain auto-properties with
' initial values.
Imports System.ComponentModel
Imports Ixleza.ERP.Config.Global.Products
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Config.Global.Salaries
Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global
Namespace Products
Public Class SearchCode
	Inherits Configuration(Of SearchCode)

    ''' <summary>
    ''' These are ordinary auto-properties. Their initializers set the values on each new instance,
    ''' and nothing here sends them through the keyed GetValue/SetValue accessors.
    ''' </summary>
    Public Property SearchCatalogCodes As Boolean = True
    Public Property SearchCatalogCodesDirection As TextSearchDirection = TextSearchDirection.StartsWithContains
    Public Property SearchCatalogCodesAlgorithm As CatalogItemSearchAlgorithm = CatalogItemSearchAlgorithm.Advanced
    Public Property SearchCatalogCodesMaxResults As Integer = 1000
    Public Property SearchCatalogCodesCrossCode As Boolean = True

End Class
End namespace

Namespace Project

    Public Class General
        Inherits Configuration(Of General)

        <Browsable(True)>
        <DisplayName("Odsouhlašení úlohy")>
        <Category("Zpoplatněné úlohy")>
        <Description("Doba (dny) jakou má zákazník od nacenění úlohy po její odsouhlašení.")>
        Public Property ChargedTaskDaysForAcceptance As Integer
            Get
                ' The fallback of 7 days runs from pricing a task to the customer approving it, as
                ' the description states. The setter stores any Integer with no range check.
                Return GetValueInteger(5005001, 7)
            End Get
            Set
                SetValueInteger(5005001, Value)
            End Set
        End Property

        <Browsable(True)>
        <ConfigurableByBranch>
        <DisplayName("Text odsouhlašení placené úlohy")>
        <Category("Zpoplatněné úlohy")>
        <Description("Text upozornění na zpoplatněnou úlohu zobrazovaný v reportu, odesílaném zákazníkovi.")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ChargedTaskRemainderText As SortedList(Of Languages, String)
            Get
                ' Holds one text per Languages key in a SortedList. This is the only property in
                ' the file that carries ConfigurableByBranch, and the localized-string editor and
                ' converter handle editing it in the grid.
                Return GetValueLocalizedString(5005002)
            End Get
            Set
                SetValueLocalizedString(5005002, Value)
            End Set
        End Property


        <Browsable(True)>
        <DisplayName("Adresa klientské zóny")>
        <Category("Klientská zóna")>
        <Description("Internetová adresa klientské zóny.")>
        Public Property ClientZoneAddress As String
            Get
                Return GetValueString(5005003, "")
            End Get
            Set
                SetValueString(5005003, Value)
            End Set
        End Property


    End Class
End Namespace
Namespace Salaries
Public Class SalaryDesigner
	Inherits Configuration(Of SalaryDesigner)

    <Browsable(True)>
    <DisplayName("Aplikovat provize z licencí")>
    <Category("")>
    <Description("Při návrhu aplikovat provize z licencí")>
    Public Property ApplyCommissions As Boolean
        Get
            ' The category is an empty string. The setter names its parameter explicitly, which
            ' behaves the same as the implicit Value used by the other setters.
            Return GetValueBoolean(10010050, False)
        End Get
        Set(Value As Boolean)
            SetValueBoolean(10010050, Value)
        End Set
    End Property
End Class
End namespace
End namespace
