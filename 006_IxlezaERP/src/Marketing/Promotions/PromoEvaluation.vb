' Collects the evaluated line items for one partner as a list of PromoEvaluationItem. It sums
' their domestic and foreign-currency totals each time a total is read. The foreign currency is
' held as an enum value and resolved to its currency info only on request.
Imports System.Collections.Generic
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Marketing.Promotions
    Public Class PromoEvaluation
        Inherits List(Of PromoEvaluationItem)

        Public ReadOnly Property IDPartner As Integer = -1
        ''' <summary>
        ''' This stays _notset unless the constructor is given another value.
        ''' </summary>
        Private iForeignCurrency As ElvaLia.Culture.Currencies = ElvaLia.Culture.Currencies._notset

        Public Sub New(ByVal IDPartner As Integer, ByVal ForeignCurrency As ElvaLia.Culture.Currencies)
            _IDPartner = IDPartner
            iForeignCurrency = ForeignCurrency
        End Sub

        Public ReadOnly Property ForeignCurrency As ElvaLia.Culture.CurrencyInfo
            Get
                Return Culture.Currency.Info(iForeignCurrency)
            End Get
        End Property
        ''' <summary>
        ''' The total is recomputed on every read, so it follows items added or removed since; an
        ''' empty list gives 0.
        ''' </summary>
        Public ReadOnly Property PriceTotal As Double
            Get
                Dim TMP_Result As Double = 0
                For Each Item As PromoEvaluationItem In Me
                    TMP_Result += Item.PriceTotal
                Next
                Return TMP_Result
            End Get
        End Property
        Public ReadOnly Property PriceTotalForeign As Double
            Get
                Dim TMP_Result As Double = 0
                For Each Item As PromoEvaluationItem In Me
                    TMP_Result += Item.PriceTotalForeign
                Next
                Return TMP_Result
            End Get
        End Property
    End Class
End Namespace
