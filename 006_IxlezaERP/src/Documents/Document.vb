' Gives ERP documents a shared base with two jobs. It pushes a new exchange rate onto every item
' row of a document, reporting progress through events. It also checks whether a stored ID belongs
' to the concrete document type. UpdateExRate picks its item table from the item type argument,
' counts the rows to scale progress, then loads, changes and saves each item once per price level.
' IsTypeOf closes the generic check over TDocument, and IsType wraps a type-specific subquery in
' an EXISTS test.
Imports Ixleza.ElvaLia.SQLClient

Namespace Documents
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)>
    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    Public MustInherit Class Document(Of TDocument As IDocument(Of TDocument, TDocumentAmount, TDocumentItem), TDocumentAmount As IDocumentAmount, TDocumentItem As IDocumentItem)
        Inherits ElvaLia.Documents.Document(Of TDocumentAmount, TDocumentItem, DocumentItemAmount)
        Implements IDocument(Of TDocument, TDocumentAmount, TDocumentItem)

        ''' <summary>
        ''' Starts at -1 until a constructor or caller sets it, while Number starts as an empty
        ''' string.
        ''' </summary>
        Public Property ID As Integer = -1 Implements IDocument(Of TDocument, TDocumentAmount, TDocumentItem).ID
        Public Property Number As String = "" Implements IDocument(Of TDocument, TDocumentAmount, TDocumentItem).Number

        ''' <summary>
        ''' Sets only the ID, so Number keeps its empty default.
        ''' </summary>
        Public Sub New(ID As Integer)
            Me.ID = ID
        End Sub

        ''' <summary>
        ''' UpdateExRate raises UpdateStart once, then UpdateProgress for each item plus a final
        ''' 100, and UpdateEnd from its Finally block, so listeners get the end signal even after a
        ''' logged failure.
        ''' </summary>
        Public Event UpdateStart()
        Public Event UpdateProgress(Percent As Double)
        Public Event UpdateEnd()

        ''' <summary>
        ''' Works on the items of the document whose ID is passed as IDDocument, which need not be
        ''' Me.ID; exceptions are logged and swallowed, so callers never see them.
        ''' </summary>
        Public Sub UpdateExRate(ByVal IDDocument As Integer, Method As ElvaLia.Documents.ExRateBehaviors, ExRate As Double)
            Try
                RaiseEvent UpdateStart()

                Using CMD As New SQLCommand
                    Dim SADataReader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    Dim CMDText As String = ""
                    Dim Count As Integer
                    Dim Readed As Integer = 0

                    With Me
                        ' The table and its foreign key column depend on the item type: customer
                        ' order items sit in OBJEDNAVKY_Polozky, while issued delivery note and
                        ' invoice items share DOKLADY_Polozky but filter on different columns.
                        Select Case GetType(TDocumentItem)
                            Case GetType(Orders.Customer.OrderItem)
                                CMDText &= "SELECT     ID "
                                CMDText &= "FROM       OBJEDNAVKY_Polozky "
                                CMDText &= "WHERE      ID_Objednavka=" & IDDocument & " "

                            Case GetType(DeliveryNotes.Issued.DeliveryNoteItem)
                                CMDText &= "SELECT     ID "
                                CMDText &= "FROM       DOKLADY_Polozky "
                                CMDText &= "WHERE      ID_Prijemka=" & IDDocument & " "

                            Case GetType(Invoices.Issued.InvoiceItem)
                                CMDText &= "SELECT     ID "
                                CMDText &= "FROM       DOKLADY_Polozky "
                                CMDText &= "WHERE      ID_Doklad=" & IDDocument & " "

                            Case GetType(SystemBasket.SystemBasketItem)

                        End Select
                    End With

                    ' Wraps the item query as a derived table so the count covers exactly the rows
                    ' the reader returns next, giving the divisor for progress.
                    CMD.CommandText = "SELECT Count(*) FROM (" & CMDText & ") DTBL "
                    Count = CMD.ScalarInt32

                    CMD.CommandText = CMDText
                    SADataReader = CMD.ExecuteReader

                    ' With no rows the loop body never runs, so the division below never meets a
                    ' zero Count and progress goes straight to 100.
                    Do While SADataReader.Read
                        ' Aktualizace položky
                        Using DIA1 As New DocumentItemAmount(Of TDocumentItem)(SADataReader.Item("ID"), PriceLevels.Customer)
                            ' Each item is handled twice, first at the Customer price level and
                            ' then at the Subcustomer level, so both levels get the same behavior
                            ' and rate.
                            DIA1.LoadItem()
                            DIA1.ExRateBehavior = Method
                            DIA1.ExRate = ExRate
                            DIA1.SaveItem()
                        End Using

                        ' Aktualizace položky
                        Using DIA2 As New DocumentItemAmount(Of TDocumentItem)(SADataReader.Item("ID"), PriceLevels.Subcustomer)
                            DIA2.LoadItem()
                            DIA2.ExRateBehavior = Method
                            DIA2.ExRate = ExRate
                            DIA2.SaveItem()
                        End Using

                        Readed = Readed + 1
                        Dim Percent As Integer = 0
                        ' Percent is an Integer, so the Double result is rounded: with Count 3 the
                        ' items give 33.33 to 33, 66.67 to 67, then 100.
                        Percent = (100 / Count) * Readed

                        RaiseEvent UpdateProgress(Percent)
                    Loop
                    SADataReader.Close()

                    ' Reports 100 whatever the item count, then waits half a second before the
                    ' command is disposed and UpdateEnd is raised.
                    RaiseEvent UpdateProgress(100)
                    Threading.Thread.Sleep(500)
                End Using
            Catch ex As Exception
                ' Passing the current method lets the log record where the failure happened.
                ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Finally
                RaiseEvent UpdateEnd()
            End Try
        End Sub

#Region " PRINTING "

        ''' <summary>
        ''' Each derived document supplies its own printable output as a stream.
        ''' </summary>
        Public MustOverride ReadOnly Property PrintableForm() As System.IO.MemoryStream Implements IDocument(Of TDocument, TDocumentAmount, TDocumentItem).PrintableForm

#End Region

#Region " TYPE RECOGNITION "

        ''' <summary>
        ''' Metoda zkontroluje, zda zada? ID dokladu odpovídá typu dokladu této trídy
        ''' </summary>
        Public Shared Function IsTypeOf(ID As Integer) As Boolean
            ' Closing IsType over TDocument makes each concrete document class check IDs against
            ' its own table and type numbers.
            Return Document(Of TDocument, TDocumentAmount, TDocumentItem).IsType(Of TDocument)(ID)
        End Function

        ''' <summary>
        ''' Metoda zkontroluje, zda zada? ID dokladu odpovídá typu dokladu této trídy
        ''' </summary>
        Private Shared Function IsType(Of [Document])(ID As Integer) As Boolean
            ' Builds SELECT CASE WHEN EXISTS (subquery) THEN 1 ELSE 0 END, with the subquery
            ' chosen by the type argument.
            Dim SQL As New Database.Query : With SQL
                .Append("SELECT CASE WHEN EXISTS")
                .Append("   (")

                ' Only the listed document types append a subquery. Their type and kind numbers
                ' must match how rows are stored in DOKLADY, OBJEDNAVKY and DOKLADY_Prijemky.
                Select Case GetType([Document])
                    Case GetType(Orders.Supplier.Order)
                        ' Supplier and customer orders share one table and differ only in ID_Typ;
                        ' the ID arrives through the @ID parameter.
                        .Append("SELECT ID FROM OBJEDNAVKY WHERE ID=@ID And ID_Typ=" & CInt(Orders.TypObjednavky.uDodavatele))
                    Case GetType(Orders.Customer.Order)
                        .Append("SELECT ID FROM OBJEDNAVKY WHERE ID=@ID And ID_Typ=" & CInt(Orders.TypObjednavky.Odberatele))
                    Case GetType(DeliveryNotes.Issued.DeliveryNote)
                        .Append("SELECT ID FROM DOKLADY_Prijemky WHERE ID=@ID And ID_Typ=" & CInt(DruhPohybu.Vydej))
                    Case GetType(DeliveryNotes.Received.ReceiptOfGoods)
                        ' The DOKLADY cases match both a position (received, issued, neutral or
                        ' others) and a document kind, since the one table holds several kinds;
                        ' these write the ID into the text itself.
                        .Append("SELECT ID FROM DOKLADY WHERE ID=" & ID & " And ID_TypDokladu=" & CInt(DocumentPosition.Received) & " And ID_DruhDokladu=" & CInt(ElvaLia.Documents.DocumentType.SupplierDeliveryNote) & "")
                    Case GetType(Invoices.Issued.Invoice)
                        .Append("SELECT ID FROM DOKLADY WHERE ID=" & ID & " And ID_TypDokladu=" & CInt(DocumentPosition.Issued) & " And ID_DruhDokladu=" & CInt(ElvaLia.Documents.DocumentType.Invoice) & "")
                    Case GetType(Invoices.Received.Invoice)
                        .Append("SELECT ID FROM DOKLADY WHERE ID=" & ID & " And ID_TypDokladu=" & CInt(DocumentPosition.Received) & " And ID_DruhDokladu=" & CInt(ElvaLia.Documents.DocumentType.Invoice) & "")
                    Case GetType(Internal.Document)
                        .Append("SELECT ID FROM DOKLADY WHERE ID=" & ID & " And ID_TypDokladu=" & CInt(DocumentPosition.Neutral) & " And ID_DruhDokladu=" & CInt(ElvaLia.Documents.DocumentType.InternalDocument) & "")
                    Case GetType(Internal.Offsetting)
                        .Append("SELECT ID FROM DOKLADY WHERE ID=" & ID & " And ID_TypDokladu=" & CInt(DocumentPosition.Neutral) & " And ID_DruhDokladu=" & CInt(ElvaLia.Documents.DocumentType.Offsetting) & "")
                    Case GetType(Internal.Factoring)
                        .Append("SELECT ID FROM DOKLADY WHERE ID=" & ID & " And ID_TypDokladu=" & CInt(DocumentPosition.Others1) & " And ID_DruhDokladu=" & CInt(ElvaLia.Documents.DocumentType.Factoring) & "")
                End Select

                .Append("   )")
                ' The closing parenthesis appended just before keeps THEN apart from the subquery,
                ' even without a leading space.
                .Append("THEN 1 ELSE 0 END")
            End With
            Using SAC As New SQLCommand
                SAC.CommandText = SQL.Text
                ' The parameter is added for every type; the order and delivery note subqueries
                ' read it as @ID.
                SAC.AddParameter("ID", SqlDbType.Int, ID)
                ' True only when a row with this ID carries the given type (and kind) in its table.
                Return SAC.ScalarBoolean
            End Using
        End Function

#End Region

    End Class
End Namespace
