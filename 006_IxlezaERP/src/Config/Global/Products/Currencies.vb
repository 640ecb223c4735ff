' Keeps two settings that must agree: the set of currencies product prices may use, and one
' alternative currency used as a price fallback. SupportedCurrencies reads the currency list and
' treats a currency as supported when it has a row in GLOBAL_PriceCurrency. Its setter rewrites
' that table to match the list it is given. That setter also clears AlternativeCurrency to _notset
' when the chosen currency drops out of the list. Database errors in both accessors are logged and
' not rethrown.
Imports Microsoft.Data.SqlClient
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports System.Reflection

Namespace Config.Global.Products
Public Class Currencies : Inherits Configuration(Of Currencies)

    <System.ComponentModel.DisplayName("Podporované měny")>
    <System.ComponentModel.Category("Měny produktů")>
    <System.ComponentModel.Description("Měny, ve kterých mohou být vypočítávány nebo importovány ceny v katalogových kartách.")>
    <CustomEditor(CustomEditors.MultiCurrencyPropertyEditor)>
    <CustomConverter(CustomConverters.MultiCurrencyPropertyConverter)>
    Public Property SupportedCurrencies As List(Of Ixleza.ElvaLia.Culture.Currencies)
        Get
            Dim output As New List(Of Ixleza.ElvaLia.Culture.Currencies)
            Try
                Using qr As New ElvaLia.SQLClient.SQLCommand
                    Dim r As SqlDataReader = Nothing
                    ' Lists currency entries from a_Ciselnik with CiselnikID 19. It skips the
                    ' currency with ID Currency.Info.ID, entries whose code is 2 characters or
                    ' shorter, and the '---' placeholder. The LEFT JOIN keeps every remaining
                    ' currency, and Active is 1 only when a GLOBAL_PriceCurrency row points at it.
                    qr.CommandText = "SELECT " +
                                    "			Meny.ID, 			" +
                                    "			isnull(Meny.Val_1,'') as Zkratka, 			" +
                                    "			isnull(Meny.Val_2,'') as Nazev, 			" +
                                    "			CASE WHEN GLOBAL_PriceCurrency.ID IS NOT NULL THEN 1 ELSE 0 END as Active " +
                                    "FROM		 	" +
                                    "			a_Ciselnik Meny with (nolock) 			" +
                                    "			LEFT JOIN 			" +
                                    "			GLOBAL_PriceCurrency ON GLOBAL_PriceCurrency.ID_Mena=Meny.ID " +
                                    "WHERE         	 " +
                                    "			Meny.CiselnikID = 19 AND 			" +
                                    "			Meny.ID !=" & Currency.Info.ID & " AND  			" +
                                    "			LEN(Meny.Val_1) > 2 AND 			" +
                                    "			isnull(Meny.Val_1,'') != '---' " +
                                    "ORDER BY      	 Meny.Val_1"
                    r = qr.ExecuteReader
                    Do While r.Read
                        ' Only currencies flagged active are returned. For example, a currency
                        ' with no GLOBAL_PriceCurrency row gets Active 0 and is left out.
                        If r.Item("Active").ToString.ToInt32() = 1 Then
                            output.Add(CType(r.Item("ID"), Ixleza.ElvaLia.Culture.Currencies))
                        End If
                    Loop
                    r.Close()
                End Using
            Catch ex As Exception
                ' Nothing is rethrown, so after a failure the caller gets whatever was added
                ' before it, possibly an empty list.
                Logger.LogEx(ex, MethodBase.GetCurrentMethod())
            End Try
            Return output
        End Get
        Set(ByVal value As List(Of Ixleza.ElvaLia.Culture.Currencies))
            Try
                Using cmd As New ElvaLia.SQLClient.SQLCommand
                    ' Every existing row is deleted before the new list is inserted, so the table
                    ' ends with one row per list entry. An exception after this point leaves only
                    ' the rows added so far.
                    cmd.CommandText = "DELETE GLOBAL_PriceCurrency "
                    Call cmd.ExecuteNonQuery()
                    For Each cur As Ixleza.ElvaLia.Culture.Currencies In value
                        ' Table.AddRow creates an empty row and returns its ID. The UPDATE that
                        ' follows fills in the currency for that ID.
                        Dim ID As Integer = Table.AddRow("GLOBAL_PriceCurrency")
                        cmd.CommandText = "UPDATE GLOBAL_PriceCurrency SET ID_Mena=" & cur & " WHERE ID=" & ID
                        Call cmd.ExecuteNonQuery()
                    Next
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod())
            End Try
            ' This check runs even when saving the list failed. It keeps AlternativeCurrency
            ' pointing only at a currency that is in the new list.
            If Not value.Contains(AlternativeCurrency) Then
                AlternativeCurrency = Ixleza.ElvaLia.Culture.Currencies._notset
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Alternativní měna")>
    <System.ComponentModel.Category("Měny produktů")>
    <System.ComponentModel.Description("Pokud v katalogové kartě není k dispozici cena v základní měně, vypočítá se z ceny v této alternativní měně (pokud je k dispozici) aktuálním kurzem.")>
    <CustomEditor(CustomEditors.AlternativeCurrencyPropertyEditor)>
    <CustomConverter(CustomConverters.AlternativeCurrencyPropertyConverter)>
    Public Property AlternativeCurrency As Ixleza.ElvaLia.Culture.Currencies
        Get
            ' Returns -1, cast to the enum, when no value has been stored.
            Return CType(GetValueInteger(889998801L, -1), Ixleza.ElvaLia.Culture.Currencies)
        End Get
        Set(value As Ixleza.ElvaLia.Culture.Currencies)
            SetValueInteger(889998801L, CInt(value))
        End Set
    End Property

End Class
End Namespace
