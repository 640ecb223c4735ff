' Represents one surcharge line with its code, name, net value, value including tax, tax rate and
' quantity. It converts the net value by an exchange rate. The rate and the direction of
' conversion stay settable after construction, while the constructor fixes the other fields. The
' converted prices are recomputed on each read, so they reflect the current rate and direction.
Namespace Prices.Product
<Serializable()>
Public Class TemporaryPriplatekPolozka

    Private iID As Integer = -1 'index ID 
    Private iKod As String = "" 'text kod
    Private iName As String = "" 'nazev prestaveneho pole
    Private iValue As Double = 0 'Hodnota priplatku v ciziw mene
    Private iValueIncTax As Double = 0 'Hodnota priplatku v ciziw mene vcetne DPH
    Private iTax As Double = 0 'DPH
    Private iQty As Double = 1 'Mnozstvi priplatku dany vuoci Ks
    Private _ExRate As Double = 1
    ''' <summary>
    ''' Defaults to False, so conversions multiply by the rate unless a caller sets RateDivide.
    ''' </summary>
    Private _RateDivide As Boolean

    Public Sub New(ByVal ID As Integer, ByVal Name As String, ByVal Kod As String, ByVal Value As Double, ByVal ValueIncTax As Double, ByVal Tax As Double, ByVal exRate As Double, ByVal Qty As Double)

        iID = ID
        iKod = Kod
        iName = Name
        iValue = Value
        iValueIncTax = ValueIncTax
        iTax = Tax
        iQty = Qty
        Me.ExRate = exRate

    End Sub

    Public Sub New(ByVal ID As Integer, ByVal Name As String, ByVal Kod As String, ByVal Value As Double, ByVal ValueIncTax As Double, ByVal Tax As Double)

        ' The short form uses rate 1 and quantity 1, so the converted prices equal the net value
        ' and the taxed value until the rate is changed.
        MyClass.New(ID, Name, Kod, Value, ValueIncTax, Tax, 1, 1)

    End Sub


    Public Property ExRate As Double
        Get
            Return _ExRate
        End Get
        Set(value As Double)
            _ExRate = value
        End Set
    End Property


    Public ReadOnly Property ID() As Integer
        Get
            Return iID
        End Get
    End Property

    Public ReadOnly Property Kod() As String
        Get
            Return iKod
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return iName
        End Get
    End Property

    Public ReadOnly Property Value() As Double
        Get
            Return iValue
        End Get
    End Property

    Public ReadOnly Property ValueIncTax() As Double
        Get
            Return iValueIncTax
        End Get
    End Property

    Public ReadOnly Property Tax() As Double
        Get
            Return iTax
        End Get
    End Property

    Public ReadOnly Property Qty As Double
        Get
            Return iQty
        End Get

    End Property


    Public ReadOnly Property CenaCizi As Double
        Get
            If RateDivide Then
                ' A zero rate gives Infinity or NaN here, because Double division does not throw.
                Return iValue / _ExRate
            Else
                Return iValue * _ExRate
            End If

        End Get
    End Property

    Public ReadOnly Property CenaCiziDph As Double
        Get
            If RateDivide Then
                ' Tax is a percentage applied to the net value, and the stored ValueIncTax is not
                ' used. Net 100, tax 21 and rate 25 give 100*1.21/25 = 4.84 when dividing, or 3025
                ' when multiplying.
                Return iValue * (1 + iTax / 100) / _ExRate
            Else
                Return iValue * (1 + iTax / 100) * _ExRate
            End If

        End Get
    End Property

    Public Property RateDivide As Boolean
        Get
            Return _RateDivide
        End Get
        Set(value As Boolean)
            _RateDivide = value
        End Set
    End Property

End Class
End Namespace
