Imports System.Reflection

Namespace Culture
    ''' <summary>
    ''' A currency's ID with its ISO code (Zkratka) and symbol from ACurrency.
    ''' </summary>
    Public Class CurrencyInfo
        Public ReadOnly Property ID As Currencies
        Public ReadOnly Property Zkratka As String
        Public ReadOnly Property Symbol As String
        Public Sub New(ID As Currencies)
            _ID = ID
            _Zkratka = If(ID = Currencies._notset OrElse ID = Currencies._unknown, "", ID.ToString)
            Dim fi = GetType(Currencies).GetField(ID.ToString)
            Dim a = If(fi Is Nothing, Nothing, fi.GetCustomAttribute(Of ACurrency)())
            ' Without ACurrency the ISO code stands in for the symbol.
            _Symbol = If(a Is Nothing OrElse a.Symbol.Length = 0, _Zkratka, a.Symbol)
        End Sub
        Public Overrides Function ToString() As String
            Return Zkratka
        End Function
    End Class

    ''' <summary>
    ''' Looks up currencies by ID or ISO code; subclasses add the configured system currency.
    ''' </summary>
    Public Class Currency
        Public Shared ReadOnly Property Info(ID As Currencies) As CurrencyInfo
            Get
                Return New CurrencyInfo(ID)
            End Get
        End Property
        ''' <summary>
        ''' The code is matched without regard to case; an unknown code gives _unknown.
        ''' </summary>
        Public Shared Function GetCurrencyByISO(ISO As String) As CurrencyInfo
            Dim c As Currencies
            If [Enum].TryParse(ISO, True, c) AndAlso Not ISO.StartsWith("_") AndAlso [Enum].IsDefined(GetType(Currencies), c) Then Return New CurrencyInfo(c)
            Return New CurrencyInfo(Currencies._unknown)
        End Function
    End Class
End Namespace
