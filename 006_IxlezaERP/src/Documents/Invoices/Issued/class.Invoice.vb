' Represents an issued invoice: it loads one and reads or writes single values of a stored
' document by its ID. An instance is built by passing one ID to the batch loader InvoiceList,
' which is read as a dictionary keyed by document ID. The shared ID-keyed properties skip that
' loader: each one reads or writes a column of DOKLADY or a related table at once, through the
' Values helpers or a direct SQL command. PrepocetDokladu chains the recalculation steps. It loads
' and recalculates the amount, then sets the split-payment flags, the GTU codes for the Polish
' model and the bonus points, and for credit notes the origin links. Most shared members log
' exceptions and return a default instead of throwing, so callers do not learn that a step failed.
Option Explicit On
Option Strict On
Imports System.Collections.Concurrent

Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Accounting
Imports Ixleza.ERP.Marketing

Namespace Documents.Invoices.Issued
    ''' <summary>
    ''' Dodací/Vydaný/Odeslaný/Odchozí/Odbytový/Výdejka/Výdejový/Fakturační/Prodejní/Obsahovací/Crédit/účetní doklad/Odesílací
    ''' </summary>
    Public Class Invoice
        Inherits Invoice(Of Invoice, IssuedInvoiceAmount, InvoiceItem)

        ''' <summary>
        ''' This library holds no print form for an issued invoice; reading this property always throws.
        ''' </summary>
        Public Overrides ReadOnly Property PrintableForm As IO.MemoryStream
            Get
                Throw New NotImplementedException()
            End Get
        End Property

#Region "Structs"

        ''' <summary>
        ''' Struct for passing params to the load method
        ''' </summary>
        Public Class LoadParams
            ''' <summary>
            ''' if true, items will be loaded too
            ''' </summary>
            Public Property IncludeItems As Boolean = True

            ''' <summary>
            ''' if true, include temporary payments
            ''' </summary>
            Public Property PaymentIncludeTemporary As Boolean = True

            ''' <summary>
            ''' Price level to load
            ''' </summary>
            Public Property PriceLevel As PriceLevels = PriceLevels.Customer

            ''' <summary>
            ''' verze textu - doklad byl generován v db verzi X s lang verzí Y (tisk, email, odkaz na dokument v db app, ...)
            ''' </summary>
            Public Property Lang As ElvaLia.Culture.Languages = ElvaLia.Culture.Languages._NA

            ''' <summary>
            ''' VB runs the property initializers before the constructor body, so Lang always ends
            ''' up as the session language; the _NA initializer is overwritten at once.
            ''' </summary>
            Sub New()
                Lang = Session.Info.Language
            End Sub

        End Class

        ''' <summary>
        ''' Struct for foward request to create a document
        ''' </summary>
        Public Class CreateParams

        End Class

        ''' <summary>
        ''' ID keeps -1 when nothing assigns it.
        ''' </summary>
        Public Class CreateResult
            ''' <summary>
            ''' return - ID
            ''' </summary>
            Public Property ID As Integer = -1
        End Class

#End Region

        ''' <summary>
        ''' Only sets the ID and reads nothing from the database; loading goes through Load.
        ''' </summary>
        Sub New(ByVal ID As Integer)
            Me.ID = ID
        End Sub

        Public Property DeliveryAddress As New Partners.Address

        Public Property TransportName As String = ""

        ''' <summary>
        ''' Shadows the base Load. It builds a placeholder instance with ID -1 only to reach the
        ''' protected LoadInternal, and returns a different instance from the loader, not the
        ''' placeholder.
        ''' </summary>
        Public Shared Shadows Function Load(ByVal ID As Integer, p As Invoice.LoadParams) As Invoice
            Dim invoice As New Invoice(-1)
            Return invoice.LoadInternal(ID, p)
        End Function

        ''' <summary>
        ''' Wraps the single ID in a one-element list so the batch loader InvoiceList can be reused.
        ''' After Process the list is read as a ConcurrentDictionary keyed by document ID.
        ''' </summary>
        Protected Function LoadInternal(ByVal ID As Integer, p As Invoice.LoadParams) As Invoice
            Dim ids As New List(Of Integer)
            ids.Add(ID)

            Using items As New InvoiceList(ids, p)
                items.Process()

                If DirectCast(items, ConcurrentDictionary(Of Integer, Invoice)).ContainsKey(ID) Then
                    Return DirectCast(items, ConcurrentDictionary(Of Integer, Invoice))(ID)
                Else
                    ' If the loader produced nothing for this ID, a bare invoice holding only the
                    ' ID is returned, not Nothing. Callers such as GetAmount then read that
                    ' object's default Amount.
                    Return New Invoice(ID)
                End If
            End Using
        End Function

        ''' <summary>
        ''' Datum korektivního předpisu
        ''' </summary>
        Public Property CorrectionNoteDate As DateTime = Nothing

#Region "Shared - properties"

        ''' <summary>
        ''' Identifikátor odběratele
        ''' </summary>
        Public Shared Property IDCustomer(ID As Integer) As Integer
            Get
                ' Delegates to the base IDPartner, so the customer is stored in the same place as
                ' the partner of any invoice.
                Return Invoice(Of Invoice, IssuedInvoiceAmount, InvoiceItem).IDPartner(ID)
            End Get
            Set(value As Integer)
                Invoice(Of Invoice, IssuedInvoiceAmount, InvoiceItem).IDPartner(ID) = value
            End Set
        End Property


        ''' <summary>
        ''' Passes 1 as the helper's default. Unlike Kurz, the getter does not replace a stored 0.
        ''' </summary>
        Public Shared Property KurzDPH(ByVal ID As Integer) As Double
            Get
                Return Values.DBValue_Double(ID, TablesForValues.DOKLADY, "Kurz_Ucto2", 1)
            End Get
            Set(ByVal value As Double)
                Values.DBValue_Double(ID, TablesForValues.DOKLADY, "Kurz_Ucto2", 1) = value
            End Set
        End Property

        ''' <summary>
        ''' Informace o exportu do externího systému
        ''' </summary>
        Public Shared Property ExternalExportStatusType(ByVal ID As Integer) As ExportExtStatusType
            Get
                ' A missing row or a NULL column becomes -1 through isNull and the ScalarInt32
                ' default. Any result of 0 or less maps to _NA; for example, a stored 0 reads as
                ' _NA. An exception is logged and also gives _NA.
                Try
                    Using SQLcm As New SQLClient.SQLCommand
                        SQLcm.CommandText = "SELECT isNull(ID_ExportExtStatusType,-1) FROM DOKLADY_CustomInfo with (nolock) WHERE ID_Doklad=" & ID
                        Dim result = SQLcm.ScalarInt32(-1)

                        If result > 0 Then
                            Return CType(result, ExportExtStatusType)
                        Else
                            Return ExportExtStatusType._NA
                        End If
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return ExportExtStatusType._NA
                End Try
            End Get
            Set(ByVal value As ExportExtStatusType)
                ' Upserts the status: updates the existing DOKLADY_CustomInfo row, or inserts one
                ' with ID = current MAX(ID)+1 (1 for an empty table). The updlock, holdlock hints
                ' hold the lock on the MAX read for the statement, so concurrent inserts wait for
                ' each other. Failures are logged and swallowed.
                Try
                    Using SQLcm As New SQLClient.SQLCommand
                        SQLcm.CommandText = "IF EXISTS(SELECT * FROM DOKLADY_CustomInfo with (nolock) WHERE ID_Doklad=" & ID & ")"
                        SQLcm.CommandText &= " BEGIN "
                        SQLcm.CommandText &= "     UPDATE DOKLADY_CustomInfo SET ID_ExportExtStatusType=" & CInt(value) & " WHERE ID_Doklad=" & ID
                        SQLcm.CommandText &= " END "
                        SQLcm.CommandText &= " ELSE "
                        SQLcm.CommandText &= "     INSERT INTO DOKLADY_CustomInfo(ID,ID_Doklad,ID_ExportExtStatusType) VALUES((SELECT isNull(MAX(ID),0) FROM DOKLADY_CustomInfo with (updlock, holdlock)) + 1," & ID & "," & CInt(value) & ")"
                        SQLcm.ExecuteNonQuery(3)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Set
        End Property

        ''' <summary>
        ''' (Datum splatnosti)
        ''' </summary>
        Public Shared ReadOnly Property Datum(ByVal ID As Integer) As Date
            Get
                Return Values.DBValue_Date(ID, TablesForValues.DOKLADY, "Datum")
            End Get
        End Property

        ''' <summary>
        ''' Datum zdanitelného plnění
        ''' </summary>
        Public Shared Property DUZP(ByVal ID As Integer) As Date
            Get
                Return Values.DBValue_Date(ID, TablesForValues.DOKLADY, "Datum_ZdanPlneni")
            End Get
            Set(ByVal value As Date)
                Values.DBValue_Date(ID, TablesForValues.DOKLADY, "Datum_ZdanPlneni") = value
            End Set
        End Property

        ''' <summary>
        ''' Kurz nacenění
        ''' </summary>
        Public Shared Property Kurz(ByVal ID As Integer) As Double
            Get
                ' A stored rate of 0 is read as 1, so 0 → 1 and 25.3 → 25.3. The setter stores the
                ' value unchanged, so a stored 0 still reads back as 1.
                Dim rate As Double = Values.DBValue_Double(ID, TablesForValues.DOKLADY, "Kurz2", 1)
                Return If(rate = 0, 1, rate)
            End Get
            Set(ByVal value As Double)
                Values.DBValue_Double(ID, TablesForValues.DOKLADY, "Kurz2", 1) = value
            End Set
        End Property

        ''' <summary>
        ''' Identifikátor cizí měny (slouží ke kurzovým rozdílům) jedná se o pole ID_mena v databázi
        ''' </summary>
        Public Shared Property IDMenaCizi(ByVal ID As Integer) As Integer
            Get
                ' The getter passes an SQL expression as the column: it falls back to ID_Mena when
                ' ID_Mena_Cizi is not positive. The setter writes only ID_Mena_Cizi, so setting 0
                ' makes the getter return ID_Mena again.
                Return Values.DBValue_Integer(ID, TablesForValues.DOKLADY, "CASE WHEN ID_Mena_Cizi > 0 THEN ID_Mena_Cizi ELSE ID_Mena END", -1, False)
            End Get
            Set(ByVal value As Integer)
                Values.DBValue_Integer(ID, TablesForValues.DOKLADY, "ID_Mena_Cizi", 0, False) = value
            End Set
        End Property

        Public Shared Property TypCeny(ByVal ID As Integer) As TypCeny
            Get
                ' Only VyladitCenuPoVyrobkach, VyladitCenuPoPolozkach and Ceny_Pendrek are kept.
                ' Any other stored value, including 0, is read as VyladitCenuNePoPolozkach.
                Dim val As TypCeny = CType(Values.DBValue_Integer(ID, TablesForValues.DOKLADY, "ID_TypCeny", 0, False), TypCeny)

                Select Case val
                    Case Ixleza.ElvaLia.Documents.TypCeny.VyladitCenuPoVyrobkach, Ixleza.ElvaLia.Documents.TypCeny.VyladitCenuPoPolozkach, Ixleza.ElvaLia.Documents.TypCeny.Ceny_Pendrek
                        'ok
                    Case Else
                        val = Ixleza.ElvaLia.Documents.TypCeny.VyladitCenuNePoPolozkach
                End Select

                Return val
            End Get
            Set(ByVal Value As TypCeny)
                ' Applies the same normalization as the getter, so the column only ever receives
                ' one of those four values.
                Select Case Value
                    Case Ixleza.ElvaLia.Documents.TypCeny.VyladitCenuPoVyrobkach, Ixleza.ElvaLia.Documents.TypCeny.VyladitCenuPoPolozkach, Ixleza.ElvaLia.Documents.TypCeny.Ceny_Pendrek 'vyladcen, vyladcen_pv, vyladcen_vp
                        'ok
                    Case Else
                        Value = Ixleza.ElvaLia.Documents.TypCeny.VyladitCenuNePoPolozkach
                End Select

                Values.DBValue_Integer(ID, TablesForValues.DOKLADY, "ID_TypCeny", 0, False) = CInt(Value)
            End Set
        End Property

        ''' <summary>
        ''' Zda si může uživatel přičítat bonusové body.
        ''' </summary>
        Public Shared Property BonusPointsEnabled(ByVal ID As Integer) As Boolean
            Get
                Return Values.DBValue_Boolean(ID, TablesForValues.DOKLADY, "BonusPointsEnabled", False)
            End Get
            Set(ByVal value As Boolean)
                Values.DBValue_Boolean(ID, TablesForValues.DOKLADY, "BonusPointsEnabled", False) = value
            End Set
        End Property

        ''' <summary>
        ''' Pokud je doklad již tisknut na fiskální tiskárnu
        ''' </summary>
        Public Shared Property TisknutoFM(ByVal ID As Integer) As Boolean
            Get
                Using SQLc As New SQLClient.SQLCommand("SELECT PrintedOnFiskal FROM DOKLADY WITH (NOLOCK) WHERE ID=" & ID)
                    ' Only an integer 1 counts as printed; any other value reads as False.
                    Return (SQLc.ScalarInt32 = 1)
                End Using
            End Get
            Set(ByVal value As Boolean)
                Using SQLc As New SQLClient.SQLCommand("UPDATE DOKLADY SET PrintedOnFiskal=" & If(value, 1, 0) & " WHERE ID=" & ID)
                    SQLc.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Pokud je doklad již tisknut na EET
        ''' </summary>
        Public Shared ReadOnly Property TisknutoEET(ByVal ID As Integer) As Boolean
            Get
                ' Looks only at rows with TypDokladu=0. SendSuccess is trimmed and compared to
                ' "TRUE" without regard to case, so "true " counts; any other text reads as False.
                Using SQLc As New SQLClient.SQLCommand("SELECT SendSuccess FROM CS_EET_Trzby WITH (NOLOCK) WHERE TypDokladu=0 AND ID_Doklad=" & ID)
                    Return (SQLc.ScalarString.Trim.ToUpper = "TRUE")
                End Using
            End Get
        End Property

#End Region

        ''' <summary>
        ''' For every item of the document, copies into ID_Doklad_2 the document ID of the item
        ''' named by ID_OriginItem. Because of the left join, items without an origin get NULL.
        ''' PrepocetDokladu runs this only for credit notes.
        ''' </summary>
        Public Shared Sub UpdateOriginConnection(IDDoklad As Integer)
            Using SQLC As New SQLClient.SQLCommand
                Try
                    SQLC.CommandText = "update" & vbTab & "DOKLADY_Polozky " &
                        " set" & vbTab & "ID_Doklad_2 = Polozky2.ID_Doklad  " &
                        " from" & vbTab & "DOKLADY_Polozky " &
                        vbTab & vbTab & "left join " &
                        vbTab & vbTab & "doklady_polozky Polozky2 on Polozky2.id= doklady_polozky.ID_OriginItem " &
                        " where" & vbTab & "DOKLADY_Polozky.ID_Doklad=" & IDDoklad

                    SQLC.ExecuteNonQuery(3)
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Sub

        Public Shared Function GetItemIDs(DocumentID As Integer, WithRoundings As Boolean) As List(Of Integer)
            Try
                Using SQLC As New SQLClient.SQLCommand
                    ' With WithRoundings False, items whose Je_Zaokrouhleni is 1 are left out; a
                    ' NULL flag counts as 0, so those items stay in. On error an empty list is
                    ' returned.
                    SQLC.CommandText = "SELECT ID FROM DOKLADY_Polozky with (nolock) WHERE ID_Doklad = " & DocumentID & " " & If(WithRoundings, "", " AND isnull(Je_Zaokrouhleni,0) = 0 ")
                    Return SQLC.ExecuteList
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return New List(Of Integer)
            End Try
        End Function

        Public Shared Function GetItemIDsWithHeaderID(DocumentIDs As List(Of Integer), WithRoundings As Boolean) As Dictionary(Of Integer, Integer)
            Try
                Dim ret As New Dictionary(Of Integer, Integer)

                Using SQLC As New SQLClient.SQLCommand
                    ' The document IDs go through a bulk one-column table instead of an inline
                    ' list. The result maps item ID → document ID.
                    SQLC.CommandText = "SELECT ID, ID_Doklad FROM DOKLADY_Polozky with (nolock) WHERE ID_Doklad IN (SELECT ID FROM " & SQLC.Bulk.Add1ColumnTable("IDs", "ID", DocumentIDs) & ") " & If(WithRoundings, "", " AND isnull(Je_Zaokrouhleni,0) = 0 ")
                    While SQLC.Read
                        ret.Add(SQLC.ReadInt32("ID"), SQLC.ReadInt32("ID_Doklad"))
                    End While

                    Return ret
                End Using
            Catch ex As Exception
                ' An exception throws away any pairs already read and returns an empty dictionary.
                ' Dictionary.Add throws on a repeated item ID, which also lands here.
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return New Dictionary(Of Integer, Integer)
            End Try
        End Function

        ''' <summary>
        ''' Pokud je podmínka pro rozdělenou platbu splněna, nastavení rozdělené platby, jinak nastaví, že se nejedná o rozdělenou.
        ''' </summary>
        Public Shared Sub CheckSplitPayment(DocumentID As Integer)
            Try
                ' Only Invoice, CreditNote and ProformaInvoice are handled. For other document
                ' types the split-payment flags are neither set nor cleared.
                Select Case Invoices.Invoice.Druh(DocumentID)
                    Case DocumentType.Invoice, DocumentType.CreditNote, DocumentType.ProformaInvoice
                        Dim SplitActive As Boolean = Config.Configuration(Of Config.Global.Localization.CountryOptions).O.SplitPaymentActive
                        Dim SplitPrice As Integer = Config.Configuration(Of Config.Global.Localization.CountryOptions).O.SplitPaymentPriceCond
                        Dim IsVATPayer As Boolean = Partners.Partner.Region(Invoice.IDCustomer(DocumentID)).IDRegion = ElvaLia.Culture.Regions.Tuzemsko
                        ' VB's And evaluates every operand, so the full amount load runs even when
                        ' split payment is off. Math.Abs lets negative credit-note totals qualify.
                        ' The comparison is strict: with a threshold of 15000, a total of −20000
                        ' activates it, but exactly 15000 does not.
                        If SplitActive And Math.Abs(GetAmount(DocumentID).TotalWithVAT) > SplitPrice And IsVATPayer Then
                            ' The flag and the OPP code are always written together with the same
                            ' value, so the two records agree.
                            PL_SpecialCodes.SplitPayment.Active(DocumentID) = True
                            PL_SpecialCodes.OPPCodes.SplitPaymentUpdate(DocumentID, True)
                        Else
                            PL_SpecialCodes.SplitPayment.Active(DocumentID) = False
                            PL_SpecialCodes.OPPCodes.SplitPaymentUpdate(DocumentID, False)
                        End If
                End Select
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        Public Shared Function GetAmount(ByVal ID As Integer) As IssuedInvoiceAmount
            ' Uses the customer price level and includes temporary payments, the same defaults as
            ' LoadParams.
            Return GetAmount(ID, PriceLevels.Customer, True)
        End Function


        Public Shared Function GetAmount(ByVal ID As Integer, PriceLevel As PriceLevels, IncludeTemporaryPayments As Boolean) As IssuedInvoiceAmount
            ' Runs a full load with items only to read Amount, so every call goes to the database
            ' again; CheckSplitPayment and PrepocetDokladu each do their own load.
            Return Ixleza.ERP.Documents.Invoices.Issued.Invoice.Load(ID, New Ixleza.ERP.Documents.Invoices.Issued.Invoice.LoadParams With {.IncludeItems = True, .PriceLevel = PriceLevel, .PaymentIncludeTemporary = IncludeTemporaryPayments}).Amount
        End Function

        ''' <summary>
        ''' Loads and computes a given document.
        ''' </summary>
        Public Shared Sub PrepocetDokladu(DocumentID As Integer)
            Try
                ' CheckSplitPayment does not reuse this amount object; it calls GetAmount again
                ' itself.
                Dim amount As IssuedInvoiceAmount = GetAmount(DocumentID)
                amount.RecalculateAmount()
                CheckSplitPayment(DocumentID)

                ' GTU codes are derived from the document items and stored only under the Polish
                ' country model; other models skip this.
                If Config.Configuration(Of Config.Global.Localization.CountryOptions).O.DocumentsCountryModel = ElvaLia.Culture.CountryModels.Poland Then
                    PL_SpecialCodes.GTUCodes.SetGTUCodes(DocumentID) = PL_SpecialCodes.GTUCodes.GetGTUCodesFromItems(DocumentID)
                End If
                Bonuses.Points.RecountPoints(DocumentID)

                ' An exception in any earlier step is logged and ends the method, so this origin
                ' linking for credit notes is skipped while the steps already done stay in effect.
                If Invoices.Invoice.Druh(DocumentID) = DocumentType.CreditNote Then
                    UpdateOriginConnection(DocumentID)
                End If
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

    End Class

End Namespace
