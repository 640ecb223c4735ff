' Groups banking settings under a Bank root that exposes two nested sections: BankStatements for
' importing statements and BankReceipts for checks applied to payment orders. Bank stores nothing
' itself; each of its properties calls Configuration(Of T).Inherit with the Bank instance on every
' read. The nested classes pair a typed getter and setter over one numeric key per property, with
' the getter's second argument as the default.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Config

Namespace Config.Global.Banking

    ''' <summary>
    ''' Bance
    ''' </summary>
    Public Class Bank
        Inherits Configuration(Of Bank)

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Bankovní výpisy
        ''' </summary>
        ''' <returns></returns>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        <DisplayName("Nastavení výpisů")>
        <Category("Bankovný výpisy")>
        Public ReadOnly Property BankStatements As BankStatements
            Get
                ' Makes a new Inherit call per read, passing this Bank instance. The
                ' ExpandableClassConverter attribute attaches that converter to the nested
                ' section.
                Return Configuration(Of BankStatements).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Příkazy k úhradě
        ''' </summary>
        ''' <returns></returns>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        <DisplayName("Nastavení příkazů")>
        <Category("Příkazy k úhradě")>
        Public ReadOnly Property BankReceipts As BankReceipts
            Get
                ' Same retrieval as BankStatements, for the payment order section.
                Return Configuration(Of BankReceipts).Inherit(Me)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Bankovní výpisy
    ''' </summary>
    Public Class BankStatements
        Inherits Configuration(Of BankStatements)

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub


        ''' <summary>
        ''' Složka s bankovními výpisy pro import
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Složka s výpisy")>
        <Description("Složka kde se nacházejí stažené bankovní výpisy")>
        <Category("Import výpisů")>
        Public Property BankStatementsImportFolder As String
            Get
                ' The folder path is stored as free text under key 4 and reads as an empty string
                ' until set. Nothing here checks that the folder exists.
                Return GetValueString(4, "")
            End Get
            Set(value As String)
                SetValueString(4, value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Příkazy k úhradě
    ''' </summary>
    Public Class BankReceipts
        Inherits Configuration(Of BankReceipts)


        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Kontrolovat nastavení ověřeného účtu odběratele
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Ověřený účet")>
        <Description("Kontrolovat ověřený účet partnera na který lze posílat finanční prostředky")>
        <Category("Ověřování příkazu")>
        Public Property ValidateVerifiedBankAccount As Boolean
            Get
                ' The four validation switches use keys 70070101 to 70070104, and each reads as
                ' False until set.
                Return GetValueBoolean(70070101, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(70070101, value)
            End Set
        End Property

        ''' <summary>
        ''' Kontrolovat schválení dokladu k úhradě
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Schválení úhrady")>
        <Description("Kontrolovat schválení dokladu k úhradě (týká se pouze přijatých dokladů)")>
        <Category("Ověřování příkazu")>
        Public Property ValidateDocumentPaymentApproval As Boolean
            Get
                ' Nothing in this property restricts it to received documents; it is a plain
                ' stored flag.
                Return GetValueBoolean(70070102, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(70070102, value)
            End Set
        End Property

        ''' <summary>
        ''' Kontrolovat potvrzení dobropisu
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Potvrzený dobropis")>
        <Description("Kontrolovat zda je dobropis potvrzený odběratelem (týká se pouze vydaných dokladů)")>
        <Category("Ověřování příkazu")>
        Public Property ValidateCreditNoteConfirmation As Boolean
            Get
                ' As with the approval switch, the issued-documents limit in the description is
                ' not enforced by this property.
                Return GetValueBoolean(70070103, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(70070103, value)
            End Set
        End Property

        ''' <summary>
        ''' Kontrolovat úhradu původních dokladů dobropisu
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Úhradu dokladů dobropisu")>
        <Description("Kontrolovat zda jsou původní doklady v dobropisu uhrazené odběratelem (týká se pouze vydaných dokladů)")>
        <Category("Ověřování příkazu")>
        Public Property ValidateCreditNoteOriginPayment As Boolean
            Get
                ' This switch is independent of ValidateCreditNoteConfirmation, so either can be
                ' on without the other.
                Return GetValueBoolean(70070104, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(70070104, value)
            End Set
        End Property

        ''' <summary>
        ''' ID identifikace osoby v SEPA
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Identifikace osoby")>
        <Description("Jedinečná identifikace osoby, přiřazená bankovní institucí (použito pro SEPA)")>
        <Category("Ověřování příkazu")>
        Public Property UniquePersonIdentification As String
            Get
                ' Key 70070111 stands apart from the validation switches. The identification is
                ' stored verbatim with no format check and defaults to an empty string.
                Return GetValueString(70070111, "")
            End Get
            Set(value As String)
                SetValueString(70070111, value)
            End Set
        End Property

    End Class

End Namespace
