Imports System.ComponentModel
Imports Ixleza.ElvaLia.Config


Namespace Config.Global.BonusPoints

    ''' <summary>
    ''' Bonusové body
    ''' </summary>
    Public Class BonusPoints
        Inherits Configuration(Of BonusPoints)

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Je bonusový systém aktivní
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Bonusový systém aktivní")>
        <Description("Systém výpočtu bonusových bodů je/není zapnutý")>
        <Category("Bonusový systém")>
        Public Property BonusSystemEnabled As Boolean
            Get
                ' The bonus system is off unless stored as True.
                Return GetValueBoolean(60, False)
            End Get
            Set(value As Boolean)
                SetValueBoolean(60, value)
            End Set
        End Property

        ''' <summary>
        ''' Hodnota na jeden bod získaný při prodeji
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Hodnota na bod (při prodeji)")>
        <Description("Hodnota, vyjádřená v základní měně za kterou se zákazníkovi připočte jeden bod")>
        <Category("Bonusový systém")>
        Public Property PointValueForSell As Double
            Get
                ' All three point values fall back to 0 when unset. A missing setting therefore
                ' yields 0, not an error, and a caller dividing by it must handle zero.
                Return GetValueDouble(61, 0)
            End Get
            Set(value As Double)
                SetValueDouble(61, value)
            End Set
        End Property

        ''' <summary>
        ''' Hodnota na jeden bod vráceno od zákazníka
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Hodnota na bod (při vrácení)")>
        <Description("Hodnota, vyjádřená v základní měně za kterou se zákazníkovi odečte jeden bod (například při vrácení koupeného zboží)")>
        <Category("Bonusový systém")>
        Public Property PointValueForTakeBack As Double
            Get
                ' This is the base-currency amount per point taken back. It is stored separately
                ' from the selling value, so the two can differ.
                Return GetValueDouble(62, 0)
            End Get
            Set(value As Double)
                SetValueDouble(62, value)
            End Set
        End Property

        ''' <summary>
        ''' Hodnota jednoho bodu pro zákazníka (v jeho měně, například pro výměnu bodů za zboží)
        ''' </summary>
        ''' <returns></returns>
        <DisplayName("Hodnota na bod (pro zákazníka)")>
        <Description("Hodnota, kterou má jeden získaný bod vyjádřená v základní měně v okamžiku kdy zákazník chce body uplatnit výměnou například za zboží")>
        <Category("Bonusový systém")>
        Public Property PointValueForCustomer As Double
            Get
                ' This is the value of one point when redeemed. It is independent of the earning
                ' and take-back values above.
                Return GetValueDouble(63, 0)
            End Get
            Set(value As Double)
                SetValueDouble(63, value)
            End Set
        End Property

    End Class

End Namespace
