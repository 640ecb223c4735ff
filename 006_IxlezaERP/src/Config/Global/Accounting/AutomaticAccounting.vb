' Keeps the automatic accounting settings in two configuration sections. AutomaticAccounting holds
' an on/off flag and hands out AutomaticAccountingV2 as a nested section. AutomaticAccountingV2
' holds its own on/off flag, the run mode and a configuration number. Each property is a getter
' and setter pair over the inherited typed value accessors, with both sides using the same key.
' The getter's second argument is the value returned when nothing is stored.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Config

Namespace Config.Global.Accounting

    ''' <summary>
    ''' Automatické účtování
    ''' </summary>
    Public Class AutomaticAccountingV2
        Inherits Configuration(Of AutomaticAccountingV2)

        ''' <summary>
        ''' The members are persisted by their integer values through SetValueInteger, so
        ''' renumbering them would change the meaning of values already stored.
        ''' </summary>
        Public Enum AutomaterModes As Integer
            <Description("Naplánovanou úlohou (menší zátěž)")>
            Schedulled = 1

            <Description("Okamžitě při změně (větší zátěž)")>
            Imeddiatelly = 2

        End Enum

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Automatické účtování aktivní ?
        ''' </summary>
        ''' <returns></returns>
        <Description("Automaticky účtovat")>
        Public Property AutomaticAccountingEnabled As Boolean
            Get
                Return GetValueBoolean(6009090101, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(6009090101, value)
            End Set
        End Property

        ''' <summary>
        ''' Režim spouštění automatiky
        ''' </summary>
        ''' <returns></returns>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <Description("Provádění automatického účtování")>
        Public Property AutomaterMode As AutomaterModes
            Get
                ' With nothing stored, the mode reads as Schedulled (1). The stored integer is
                ' converted to the enum with no range check.
                Return GetValueInteger(6009090102, AutomaterModes.Schedulled)
            End Get
            Set(value As AutomaterModes)
                SetValueInteger(6009090102, value)
            End Set
        End Property

        ''' <summary>
        ''' Platná konfigurace účtované
        ''' </summary>
        ''' <returns></returns>
        <Description("Platná konfigurace")>
        Public Property ValidConfiguration As Integer
            Get
                ' Reads as -1 until a value is set.
                Return GetValueInteger(6009090103, -1)
            End Get
            Set(value As Integer)
                SetValueInteger(6009090103, value)
            End Set
        End Property


    End Class


#Disable Warning

    ''' <summary>
    ''' Automatické účtování
    ''' </summary>
    Public Class AutomaticAccounting
        Inherits Configuration(Of AutomaticAccounting)


        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Automatické účtování aktivní ?
        ''' </summary>
        ''' <returns></returns>
        Public Property AutomaticAccountingEnabled As Boolean
            Get
                ' This flag uses the SettingsCodes key, not the literal key of the V2 flag, and
                ' nothing here keeps the two flags in step.
                Return GetValueBoolean(SettingsCodes.AutomaticAccountingEnabled, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(SettingsCodes.AutomaticAccountingEnabled, value)
            End Set
        End Property

        ''' <summary>
        ''' Automatické účtování
        ''' </summary>
        ''' <returns></returns>
        <Description("Účetnictví 2.0")>
        Public ReadOnly Property Accounting2 As AutomaticAccountingV2
            Get
                ' The nested section is produced by a new call to Inherit with this instance on
                ' every read of the property.
                Return Configuration(Of AutomaticAccountingV2).Inherit(Me)
            End Get
        End Property

    End Class

End Namespace
#Enable Warning
