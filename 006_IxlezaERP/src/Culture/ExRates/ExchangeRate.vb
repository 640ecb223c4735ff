' Loads exchange rates for a currency and date into the library ExchangeRate type. GetExRate asks
' the database function fn_ExchangeRate for a purpose, currency, customer and date and copies the
' first returned row into a new rate; with no row or on any error it returns a rate from the
' parameterless constructor. _GetExchnageRateCNB reads one day's row from GLOBAL_KurzyMen and
' derives a single rate from it. The two coefficient helpers read per-currency sell and buy
' coefficients.
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Culture.ExRates
Public Class ExchangeRate
    Inherits ElvaLia.Culture.ExRates.ExchangeRate


    Public Sub New()

    End Sub
    Public Sub New(ByVal Divide As Boolean, ByVal Permanent As Boolean)
        MyBase.New(Divide, Permanent)
    End Sub

    ''' <summary>
    ''' Shadows the base flag with a separate shared property starting as False; code that reads the
    ''' base member does not see this one.
    ''' </summary>
    Public Shared Shadows Property DynamicLoad As Boolean = False
    ''' <summary>
    ''' Uses the current local time as the rate date.
    ''' </summary>
    Public Shared Shadows Function GetExRate(ByVal Purpose As ElvaLia.Culture.ExRates.ExRatePurposes, ByVal IDCurrency As Integer, ByVal IDCustomer As Integer) As ExchangeRate
        Return ExchangeRate.GetExRate(Purpose, IDCurrency, Now, IDCustomer)
    End Function

    Public Shared Shadows Function GetExRate(ByVal Purpose As ElvaLia.Culture.ExRates.ExRatePurposes, ByVal IDCurrency As Integer, ByVal Datum As Date, ByVal IDCustomer As Integer) As ExchangeRate
        Try
            Using SQL As New SQLCommand
                Dim DR As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                ' Purpose, currency and customer are placed in the text as integers; only the date
                ' goes in as a parameter.
                SQL.CommandText = ("SELECT" &
                "     IDCurrency," &
                "            IDCurrencyDefault," &
                "            ExRate," &
                "            ExRateBuy," &
                "            ExRateSell," &
                "            KoefBuy," &
                "            KoefSell," &
                "            Divide," &
                "            Permanent," &
                "            Valid" &
                " FROM" &
                "       dbo.fn_ExchangeRate (") & CInt(Purpose) & "," & IDCurrency & "," & IDCustomer & "," & SQL.AddParameter("Datum", SqlDbType.DateTime, Datum) & ") "
                DR = SQL.ExecuteReader()

                If DR.Read Then

                    ' Divide and Permanent go through the constructor; the three rate values are
                    ' then assigned from the row as returned.
                    Dim Rate As New ExchangeRate(CBool(DR("Divide")), CBool(DR("Permanent")))
                    With Rate
                        .exRate = DR("ExRate")
                        .exRateBuy = DR("ExRateBuy")
                        .exRateSell = DR("ExRateSell")
                        ' Valid is True only when the column's text converts to exactly 1; any
                        ' other converted value gives False.
                        .Valid = If(DR("Valid").ToString.ToInt32 = 1, True, False)

                    End With
                    Return Rate

                Else

                    ' No row gives the default rate from the parameterless constructor, the same
                    ' result as an error below.
                    Return New ExchangeRate

                End If


            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Return New ExchangeRate
        End Try
    End Function

    Private Shared Function GetExchnageRateAlternative_(IDAlternative As Integer, IDCurrency As Integer, DatumKurzu As Date, IDCustomer As Integer, AttemptDays As Integer) As ExchangeRate
    End Function

    ''' <summary>
    ''' Matches by calendar day, month and year, so any time of day on that date counts, and only
    ''' the first matching row is used. The rate is Kurz divided by Kurz_Mnozstvi, e.g. 1250 for an
    ''' amount of 100 gives 12.5, and buy and sell both get that value. With no row the rate is 1
    ''' and Valid is False. Nothing here catches errors, so they reach the caller.
    ''' </summary>
    Public Shared Shadows Function _GetExchnageRateCNB(IDCurrency As Integer, ByVal Datum As Date) As ExchangeRate


        Dim Rate As New ExchangeRate
        Using sql As New SQLCommand
            sql.CommandText = "SELECT     *   FROM" & vbTab & vbTab & "     GLOBAL_KurzyMen WHERE          Day(Datum)=" & Datum.Day & " AND                Month(Datum)=" & Datum.Month & " AND                Year(Datum)=" & Datum.Year & "                AND ID_Mena=" & IDCurrency
            Dim DR As Microsoft.Data.SqlClient.SqlDataReader = sql.ExecuteReader
            If DR.Read Then
                With Rate
                    .exRate = DR("Kurz").ToString.ToDouble / DR("Kurz_Mnozstvi").ToString.ToDouble

                    .exRateBuy = .exRate
                    .exRateSell = .exRate
                    .Valid = True
                End With
            Else
                With Rate
                    .exRate = 1

                    .exRateBuy = .exRate
                    .exRateSell = .exRate
                    .Valid = False
                End With

            End If
            DR.Close()
            Return Rate
        End Using


    End Function

    ''' <summary>
    ''' A stored 0 is turned into 1. Double.Parse throws on text it cannot read, and nothing here
    ''' catches that.
    ''' </summary>
    Private Shared Function GetKoefProdej(ByVal IDCurrency As Integer) As Double

        Using SQL As New ElvaLia.SQLClient.SQLCommand("SELECT Koef_Prodej" & " from GLOBAL_KurzyMen_Koeficienty where ID_Mena=" & IDCurrency)
            Dim x As Double = Double.Parse(SQL.ScalarString.Trim)
            If x = 0.0 Then x = 1
            Return x
        End Using
    End Function

    ''' <summary>
    ''' Same as GetKoefProdej but reads the Koef_Nakup column.
    ''' </summary>
    Private Shared Function GetKoefNakup(ByVal IDCurrency As Integer) As Double

        Using SQL As New SQLCommand("SELECT Koef_Nakup" & " from GLOBAL_KurzyMen_Koeficienty where ID_Mena=" & IDCurrency)
            Dim x As Double = Double.Parse(SQL.ScalarString.Trim)
            If x = 0.0 Then x = 1
            Return x
        End Using
    End Function
End Class
End Namespace
