' Finds the IDs of issued documents that match optional filters and collects them through the
' DocumentSearch base class. Each constructor fills a SearchParams object that is handed to the
' base. ProcessInternal then builds a SELECT on DOKLADY, appending one condition for each filter
' that is set and binding its value as a named parameter on the same command. Each returned ID is
' added as a document-scope search item. When OverdueOnly is True it replaces the date range, so
' DateFrom and DateTo are ignored.
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.SQLClient


Namespace Documents.Invoices
    Public Class InvoiceSearch
        Inherits DocumentSearch(Of InvoiceSearch.SearchParams)

        Sub New(ByVal DateFrom As Date,
                ByVal DateTo As Date,
                ByVal IDCustomer As Integer,
                ByVal IDBranch As Integer,
                ByVal Phrase As String,
                ByVal Type As ElvaLia.Documents.DocumentType)
            MyBase.New(New SearchParams)
            With Me.Params
                .DateFrom = DateFrom
                .DateTo = DateTo
                .IDCustomer = IDCustomer
                .IDCustomerBranch = IDBranch
                .SearchPhrase = Phrase
                .DocumentType = Type
            End With
        End Sub

        ''' <summary>
        ''' This overload has no date range: Nothing becomes Date.MinValue, whose Ticks are 0, so
        ''' ProcessInternal adds no date bounds.
        ''' </summary>
        Sub New(ByVal IDCustomer As Integer,
                ByVal IDBranch As Integer,
                ByVal Phrase As String,
                ByVal Type As ElvaLia.Documents.DocumentType)
            MyBase.New(New SearchParams)

            With Me.Params
                .DateFrom = Nothing
                .DateTo = Nothing
                .IDCustomer = IDCustomer
                .IDCustomerBranch = IDBranch
                .SearchPhrase = Phrase
                .DocumentType = Type
            End With
        End Sub

        Protected Overrides Sub ProcessInternal()
            Using sqlComm As New SQLCommand

                ' query and q refer to the same object, so appends made through either name build
                ' one text.
                Dim query As New Query, q As Query = query
                q.Append("SELECT      ID ")
                q.Append("FROM        DOKLADY with (nolock) ")
                q.Append("WHERE       DOKLADY.ID != 0 ")
                q.Append("And         ID_TypDokladu=" & CInt(DocumentPosition.Issued))

                With Me.Params
                    ' NA_ is the default value and leaves the document type unfiltered.
                    If .DocumentType <> ElvaLia.Documents.DocumentType.NA_ Then
                        query.Append("And         ID_DruhDokladu=" & .DocumentType)
                    End If
                    If .OverdueOnly Then
                        ' A document counts as overdue when its due date has passed and the summed
                        ' foreign-currency payments differ from its foreign amount by more than
                        ' 0.001. For example, 1000 due with 999.50 paid leaves 0.50, so it is
                        ' included; because of abs, overpaid documents match as well.
                        query.Append(" And Datum_Splatnost < GETDATE() " _
                                      & "And abs(isnull((SELECT SUM(Castka_Cizi) FROM DOKLADY_Uhrady With (nolock) WHERE ID_Doklad= DOKLADY.ID),0.00) " _
                                      & "- isnull(DOKLADY.Castka_Cizi,0.00)) > 0.001 ")
                    Else
                        ' Ticks > 0 separates a set date from Nothing, which has 0 ticks. The
                        ' bounds are passed through DayStart and DayEnd of the given dates.
                        If .DateFrom.Ticks > 0 Then
                            query.Append(" And Datum >= " & sqlComm.AddParameter("DateFrom", SqlDbType.DateTime, .DateFrom.DayStart))
                        End If
                        If .DateTo.Ticks > 0 Then
                            query.Append(" And Datum <= " & sqlComm.AddParameter("DateTo", SqlDbType.DateTime, .DateTo.DayEnd))
                        End If
                    End If
                    ' Zero or negative IDs mean the customer or branch filter is not applied.
                    If .IDCustomer > 0 Then
                        query.Append(" And ID_Kontakt = " & sqlComm.AddParameter("IDCustomer", SqlDbType.Int, .IDCustomer))
                    End If
                    If .IDCustomerBranch > 0 Then
                        query.Append(" And ID_Prijemce = " & sqlComm.AddParameter("IDCustomerBranch", SqlDbType.Int, .IDCustomerBranch))
                    End If
                    ' SearchPhrase must not be Nothing, since its Length is read. The trailing %
                    ' makes this a prefix match, so "FV24" matches every number that begins with
                    ' FV24.
                    If .SearchPhrase.Length > 0 Then
                        query.Append(" And Cislo_Dokladu Like " & sqlComm.AddParameter("SearchPhrase", SqlDbType.NVarChar, .SearchPhrase & "%"))
                    End If
                End With


                sqlComm.CommandText = query.Text
                ' Each result row becomes a document-scope DocumentSearchItem, which is added
                ' under its ID.
                Do While sqlComm.Read
                    Dim invoice As New DocumentSearchItem(sqlComm.ReadInt32("ID"),
                                                      DocumentScope.Document)
                    Me.TryAdd(invoice.ID, invoice)
                Loop


            End Using
        End Sub

        Public Class SearchParams
            Inherits DocumentSearchParams


            Public Property DocumentType As ElvaLia.Documents.DocumentType = ElvaLia.Documents.DocumentType.NA_

            ''' <summary>
            ''' When True, the date range is skipped and only overdue unpaid documents match.
            ''' </summary>
            Public Property OverdueOnly As Boolean = False

        End Class

    End Class

End Namespace
