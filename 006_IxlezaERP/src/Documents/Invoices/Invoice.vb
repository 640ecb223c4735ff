' Invoice headers stored as rows of the DOKLADY table are exposed here in two ways: as instance
' properties on a generic Invoice and as shared accessors keyed by document ID that query that
' table directly. The non-generic Invoice closes the generic one over itself with InvoiceAmount
' and InvoiceItem. Shared lookups fall back to -1, 0 or an empty string. Position(ID) drives both
' DocumentText and GetAmount, which hand off to the Issued or Received invoice classes depending
' on the stored position.
Imports System.Reflection

Namespace Documents.Invoices

    Public MustInherit Class Invoice
        Inherits Invoice(Of Invoice, InvoiceAmount, InvoiceItem)

        ''' <summary>
        ''' Protected, so only derived classes can construct it; it implicitly calls the generic
        ''' parameterless constructor, giving ID -1.
        ''' </summary>
        Protected Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' The constraint requires TInvoice to implement IInvoice over the same amount and item types,
    ''' so the three type arguments always travel together down to Document.
    ''' </summary>
    Public MustInherit Class Invoice(Of TInvoice As IInvoice(Of TInvoice, TInvoiceAmount, TInvoiceItem), TInvoiceAmount As IInvoiceAmount, TInvoiceItem As IInvoiceItem)
        Inherits Document(Of TInvoice, TInvoiceAmount, TInvoiceItem)
        Implements IInvoice(Of TInvoice, TInvoiceAmount, TInvoiceItem)

        Public Sub New()
            ' -1 is the ID of a document not yet stored, the same sentinel the shared lookups
            ' return on failure.
            MyBase.New(-1)
        End Sub

        Public Sub New(ID As Integer)
            MyBase.New(ID)
        End Sub

        Public Property [Type] As Ixleza.ElvaLia.Documents.DocumentType = Ixleza.ElvaLia.Documents.DocumentType.NA_
        ''' <summary>
        ''' Overloads is required because a shared Number(ID) with the same name is declared below.
        ''' </summary>
        Public Overloads Property Number As String = ""
        Public Property NumberInternal As String = ""
        Public Property NumberPayment As String = ""
        Public Property PartnerID As Integer = -1
        Public Property PartnerBranchID As Integer = -1
        Public Property SystemBranchID As Integer = -1
        Public Property TransportID As Integer = -1
        ''' <summary>
        ''' Assigning Nothing to a Date gives its default value, not a null, so an unset date cannot
        ''' be told apart from that value.
        ''' </summary>
        Public Property DateIssued As Date = Nothing
        Public Property DateOfMaturity As Date = Nothing
        Public Property DateOfTaxation As Date = Nothing
        Public Property PaymentMethod As Ixleza.ERP.Payments.PaymentMethods = Ixleza.ERP.Payments.PaymentMethods._NA
        Public Property Partner As New Ixleza.ERP.Partners.Partner

        ''' <summary>
        ''' Returns the ID_Stredisko column of one DOKLADY row; -1 is passed as the fallback, and
        ''' any exception is logged and also yields -1, so callers cannot tell a failure from a
        ''' missing value.
        ''' </summary>
        Public Shared ReadOnly Property IDBranch(ID As Integer) As Integer
            Get
                Try
                    Using command As New Ixleza.ElvaLia.SQLClient.SQLCommand
                        command.CommandText = "SELECT ID_Stredisko FROM DOKLADY with (nolock) WHERE ID=" & ID
                        Return command.ScalarInt32(-1)
                    End Using
                Catch ex As Exception
                    Ixleza.ERP.Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                    Return -1
                End Try
            End Get
        End Property

        ''' <summary>
        ''' The SELECT * only checks that the row exists; every field shown is then fetched by a
        ''' separate shared lookup. An issued invoice yields "Číslo: &lt;number&gt; &lt;partner
        ''' name&gt;", and a received one also adds its internal number. A missing row, any other
        ''' position or an exception yields "".
        ''' </summary>
        Public Shared ReadOnly Property DocumentText(ID As Integer) As String
            Get
                Using command As New Ixleza.ElvaLia.SQLClient.SQLCommand
                    Try
                        command.CommandText = "SELECT * FROM DOKLADY with (nolock) WHERE ID=" & ID
                        If command.Read() Then
                            Select Case Position(ID)
                                Case DocumentPosition.Issued
                                    Dim numberText As String = "Číslo: " & Number(ID)
                                    Dim partnerName As String = Ixleza.ERP.Partners.Partner.Name(IDPartner(ID))
                                    Return numberText & " " & partnerName
                                Case DocumentPosition.Received
                                    Dim numberText As String = "Číslo: " & Number(ID) & ", Interní číslo: " & Ixleza.ERP.Documents.Invoices.Received.Invoice.NumberInternal(ID)
                                    Dim partnerName As String = Ixleza.ERP.Partners.Partner.Name(IDPartner(ID))
                                    Return numberText & " " & partnerName
                                Case Else
                                    Return ""
                            End Select
                        End If
                        Return ""
                    Catch ex As Exception
                        Ixleza.ERP.Errors.Logger.LogEx(ex, MethodBase.GetCurrentMethod())
                        Return ""
                    End Try
                End Using
            End Get
        End Property

        Public Shared ReadOnly Property PaymentMethod(ID As Integer) As Ixleza.ERP.Payments.PaymentMethods
            Get
                ' The stored integer is cast without a range check, so a value with no named
                ' PaymentMethods member still comes back as that number.
                Return CType(Ixleza.ERP.Database.Values.DBValue_Integer(ID, Ixleza.ERP.Database.TablesForValues.DOKLADY, "ID_FormaUhrady", 0, False), Ixleza.ERP.Payments.PaymentMethods)
            End Get
        End Property

        Public Shared Property Druh(ID As Integer) As Ixleza.ElvaLia.Documents.DocumentType
            Get
                ' The getter and setter pass different fallback and flag arguments (-1/True to
                ' read, 0/False to write) to DBValue_Integer.
                Return CType(Ixleza.ERP.Database.Values.DBValue_Integer(ID, Ixleza.ERP.Database.TablesForValues.DOKLADY, "ID_DruhDokladu", -1, True), Ixleza.ElvaLia.Documents.DocumentType)
            End Get
            Set(Value As Ixleza.ElvaLia.Documents.DocumentType)
                Ixleza.ERP.Database.Values.DBValue_Integer(ID, Ixleza.ERP.Database.TablesForValues.DOKLADY, "ID_DruhDokladu", 0, False) = CInt(Value)
            End Set
        End Property

        Public Overloads Shared ReadOnly Property Number(ID As Integer) As String
            Get
                Return Ixleza.ERP.Database.Values.DBValue_String(ID, Ixleza.ERP.Database.TablesForValues.DOKLADY, "Cislo_Dokladu", "")
            End Get
        End Property

        Public Shared Property IDPartner(ID As Integer) As Integer
            Get
                Return Ixleza.ERP.Database.Values.DBValue_Integer(ID, Ixleza.ERP.Database.TablesForValues.DOKLADY, "ID_Kontakt", -1, True)
            End Get
            Set(value As Integer)
                Ixleza.ERP.Database.Values.DBValue_Integer(ID, Ixleza.ERP.Database.TablesForValues.DOKLADY, "ID_Kontakt", 0, False) = value
            End Set
        End Property

        ''' <summary>
        ''' This stored position is what DocumentText and GetAmount branch on.
        ''' </summary>
        Public Shared Property Position(ID As Integer) As DocumentPosition
            Get
                Return CType(Ixleza.ERP.Database.Values.DBValue_Integer(ID, Ixleza.ERP.Database.TablesForValues.DOKLADY, "ID_TypDokladu", -1, True), DocumentPosition)
            End Get
            Set(Value As DocumentPosition)
                Ixleza.ERP.Database.Values.DBValue_Integer(ID, Ixleza.ERP.Database.TablesForValues.DOKLADY, "ID_TypDokladu", 0, False) = CInt(Value)
            End Set
        End Property

        Public Shared Function GetAmount(ID As Integer) As TInvoiceAmount
            ' Uses the Customer price level and includes temporary payments; DirectCast throws
            ' InvalidCastException if the object returned is not a TInvoiceAmount.
            Return DirectCast(GetAmount(ID, PriceLevels.Customer, True), TInvoiceAmount)
        End Function

        Public Shared Function GetAmount(ID As Integer, PriceLevel As PriceLevels, IncludeTemporaryPayments As Boolean) As IInvoiceAmount
            ' Issued, Neutral, Others1 and Others2 all go to the issued-invoice calculation with
            ' the given price level. Received goes to the received one, which takes no price
            ' level. Any other position, including the -1 read fallback cast to DocumentPosition,
            ' returns the received amount for ID -1.
            Select Case Position(ID)
                Case DocumentPosition.Issued, DocumentPosition.Neutral, DocumentPosition.Others1, DocumentPosition.Others2
                    Return Ixleza.ERP.Documents.Invoices.Issued.Invoice.GetAmount(ID, PriceLevel, IncludeTemporaryPayments)
                Case DocumentPosition.Received
                    Return Ixleza.ERP.Documents.Invoices.Received.Invoice.GetAmount(ID, IncludeTemporaryPayments)
                Case Else
                    Return Ixleza.ERP.Documents.Invoices.Received.Invoice.GetAmount(-1)
            End Select
        End Function

    End Class

End Namespace
