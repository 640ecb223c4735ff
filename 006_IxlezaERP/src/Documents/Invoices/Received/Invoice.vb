' Models a received invoice on top of the generic invoice base, with its own amount and item
' types, a received date, and shared lookups that work from an invoice ID alone. GetAmount builds
' one SQL query over the DOKLADY row and sums its payments from DOKLADY_Uhrady. It then fills a
' ReceivedInvoiceAmount from that row, falling back to other columns where a value is zero. The
' one-argument overload counts temporary payments as paid. The nested parameter classes hold no
' data, and CreateResult carries only the created ID.
Imports Ixleza.ERP.Documents.Invoices.Received
Imports System.Text.Json.Serialization
Imports Ixleza.ERP.Documents.Payments
Imports Ixleza.ERP.Partners.Deliveries
Imports Ixleza.ERP.Accounting
Imports System.Xml.Serialization
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Partners
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Documents
Imports System.IO

Namespace Documents.Invoices.Received

    Public Class Invoice
        Inherits Invoice(Of Invoice, ReceivedInvoiceAmount, ReceivedInvoiceItem)

        ''' <summary>
        ''' Defaults to Nothing, which for DateTime is DateTime.MinValue, until a value is assigned.
        ''' </summary>
        Public Property DateReceived As DateTime = Nothing

        ''' <summary>
        ''' Sets only the ID and reads nothing from the database.
        ''' </summary>
        Public Sub New(ID As Integer)
            Me.ID = ID
        End Sub

        Public Overrides ReadOnly Property PrintableForm As MemoryStream
            Get
                Throw New NotImplementedException
            End Get
        End Property

        ''' <summary>
        ''' Delegates to the base class's shared IDPartner for the same invoice ID, so the supplier
        ''' is the partner recorded on the invoice.
        ''' </summary>
        Public Shared ReadOnly Property IDSupplier(ID As Integer) As Integer
            Get
                Return Invoice(Of Invoice, ReceivedInvoiceAmount, ReceivedInvoiceItem).IDPartner(ID)
            End Get
        End Property

        Public Shared ReadOnly Property NumberInternal(ID As Integer) As String
            Get
                ' Reads the Cislo_Interni column of the invoice's DOKLADY row, passing an empty
                ' string as the default argument.
                Return Database.Values.DBValue_String(ID, Database.TablesForValues.DOKLADY, "Cislo_Interni", "")
            End Get
        End Property

        Public Shared Function GetAmount(ID As Integer) As ReceivedInvoiceAmount
            ' Calls the full overload with temporary payments included in the paid amounts.
            Return GetAmount(ID, True)
        End Function

        Public Shared Function GetAmount(ID As Integer, IncludeTemporaryPayments As Boolean) As ReceivedInvoiceAmount
            ' Created before the query so that when no row matches the ID, the caller still gets
            ' the object as its constructor left it.
            Dim InvoiceAmount As New ReceivedInvoiceAmount(ID)

            Using Sql As New SQLCommand
                Dim SqlQuery = New Database.Query()

                With SqlQuery
                    .Append("SELECT     DOKLADY.ID                  as ID, ")
                    .Append("		    Je_Zahranicni, ")
                    .Append("		    Castka, ")
                    .Append("		    Castka_Cizi, ")
                    .Append("		    ID_Mena	, ")
                    .Append("		    ID_Mena_Cizi, ")
                    .Append("		    Kurz2, ")
                    .Append("		    Kurz, ")
                    .Append("		    ID_TypDokladu, ")
                    .Append("		    Castka_Zaloha, ")
                    .Append("		    Castka_Zaloha_Cizi, ")
                    .Append("		    Castka_Zaklad, ")
                    .Append("		    Castka_Zaklad_Cizi, ")
                    .Append("		    Castka_DPH, ")
                    .Append("		    Castka_DPH_Cizi, ")
                    .Append("		    Castka_Zaokrouhleni, ")
                    .Append("		    Castka_Zaokrouhleni_Cizi, ")
                    ' When temporary payments are excluded, a payment whose IsTemporary is NULL
                    ' counts as non-temporary because isnull maps it to 0.
                    .Append("		    (SELECT SUM(Castka) FROM DOKLADY_Uhrady with (nolock) WHERE ID_Doklad=" & ID & " " & If(IncludeTemporaryPayments, "", " AND isnull(IsTemporary,0)=0 ") & ") Payment, ")
                    .Append("		    (SELECT SUM(Castka_Cizi) FROM DOKLADY_Uhrady with (nolock) WHERE ID_Doklad=" & ID & If(IncludeTemporaryPayments, "", " AND isnull(IsTemporary,0)=0 ") & ") PaymentForeign ")
                    .Append("FROM		DOKLADY with (nolock) ")
                    .Append("WHERE		ID=" & ID)
                End With

                Sql.CommandText = SqlQuery.Text

                ' With no matching row, this is false and none of the amount fields are assigned.
                If Sql.Read Then
                    With InvoiceAmount
                        ' CurrencyID must be set first, because the foreign currency falls back to
                        ' it and every domestic price below is read in it.
                        .CurrencyID = Sql.ReadInt32("ID_Mena", Culture.Currency.Info.ID)
                        .CurrencyForeignID = Sql.ReadInt32("ID_Mena_Cizi", InvoiceAmount.CurrencyID)
                        .Total = Sql.ReadPrice("Castka", InvoiceAmount.CurrencyID)
                        .TotalForeign = Sql.ReadPrice("Castka_Cizi", InvoiceAmount.CurrencyForeignID)
                        ' A zero foreign total means no foreign amount was stored, so the domestic
                        ' total is used instead; for example, Castka 1000 with Castka_Cizi 0 gives
                        ' TotalForeign 1000.
                        If .TotalForeign = 0 Then
                            .TotalForeign = .Total
                        End If

                        .RoundingsWithVAT = Sql.ReadPrice("Castka_Zaokrouhleni", InvoiceAmount.CurrencyID)
                        .RoundingsWithVATForeign = Sql.ReadPrice("Castka_Zaokrouhleni_Cizi", InvoiceAmount.CurrencyForeignID)
                        .TotalWithoutVAT = Sql.ReadPrice("Castka_Zaklad", InvoiceAmount.CurrencyID)
                        .TotalWithoutVATForeign = Sql.ReadPrice("Castka_Zaklad_Cizi", InvoiceAmount.CurrencyForeignID)
                        .TotalVAT = Sql.ReadPrice("Castka_DPH", InvoiceAmount.CurrencyID)
                        .TotalVATForeign = Sql.ReadPrice("Castka_DPH_Cizi", InvoiceAmount.CurrencyForeignID)
                        .InAdvanceWithVAT = Sql.ReadPrice("Castka_Zaloha", InvoiceAmount.CurrencyID)
                        .InAdvanceWithVATForeign = Sql.ReadPrice("Castka_Zaloha_Cizi", InvoiceAmount.CurrencyForeignID)
                        .PaidAmount = Sql.ReadPrice("Payment", InvoiceAmount.CurrencyID)
                        .PaidAmountForeign = Sql.ReadPrice("PaymentForeign", InvoiceAmount.CurrencyForeignID)
                        ' Kurz2 is preferred and Kurz is used only when Kurz2 converts to 0; for
                        ' example, Kurz2 0 and Kurz 25.3 give ExRate 25.3.
                        .ExRate = Sql.Reader("Kurz2").ToString.ToDouble
                        If .ExRate = 0 Then
                            .ExRate = Sql.Reader("Kurz").ToString.ToDouble
                        End If
                    End With
                End If
            End Using
            Return InvoiceAmount
        End Function

        Public Class CreateParams
        End Class

        Public Class LoadParams
        End Class

        Public Class CreateResult
            ''' <summary>
            ''' Stays -1 until a created record's ID is assigned.
            ''' </summary>
            Public Property ID As Integer = -1
        End Class

    End Class

End Namespace
