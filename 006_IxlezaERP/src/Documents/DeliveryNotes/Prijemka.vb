' Provides the shared base types for delivery notes: a generic header class, abstract amount and
' item classes, and an abstract list class. The header class holds per-instance fields that
' default to -1, empty strings or Nothing. Its shared members read or write single columns of a
' DOKLADY_Prijemky row by ID, either through Database.Values helpers or through direct SQLCommand
' queries. Item IDs come from DOKLADY_Polozky rows linked by ID_Prijemka. GetAmount reads the
' stored ID_Typ through Position to choose between the issued-note amount and a
' ReceiptOfGoodsAmount, so Position must be set before amounts are requested.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Partners
Imports Ixleza.ERP.Payments
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Documents.DeliveryNotes.Issued
Imports Ixleza.ERP.Cars
Imports Ixleza.ERP.Errors
Imports System.CodeDom.Compiler
Imports System.Reflection
Imports System.Data
Imports Ixleza.ERP.Producers
Imports Ixleza.ERP.Documents.Receipts
Imports Int = System.Int32
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Ixleza.ERP.Database.Definitions
Imports Ixleza.ERP.Documents.PriceDetails
Imports Ixleza.ERP.Payments.PaymentMethods

Imports Ixleza.ERP.Documents.DeliveryNotes.Received
Imports System.Runtime.CompilerServices
Imports System.Collections.Generic
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Business.ProsaleETL
Imports Ixleza.ERP.Announcements

Namespace Documents.DeliveryNotes

    ''' <summary>
    ''' Predstavuje tovaru prijatu na sklad.
    ''' </summary>
    Public MustInherit Class DeliveryNote(Of TDeliveryNote As IDeliveryNote(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem), TDeliveryNoteAmount As IDeliveryNoteAmount, TDeliveryNoteItem As IDeliveryNoteItem)
        Inherits Document(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem)
        Implements IDeliveryNote(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem)

#Region " Declarations "

#Region " Properties "

        ''' <summary>
        ''' ID odberatele
        ''' </summary>
        Public Property PartnerID As Integer = -1 Implements IDeliveryNote(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem).PartnerID

        ''' <summary>
        ''' ID pobocky
        ''' </summary>
        Public Property PartnerBranchID As Integer = -1 Implements IDeliveryNote(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem).PartnerBranchID

        ''' <summary>
        ''' ID systemovej pobocky
        ''' </summary>
        Public Property SystemBranchID As Integer = -1 Implements IDeliveryNote(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem).SystemBranchID

        ''' <summary>
        ''' ID dopravy
        ''' </summary>
        Public Property TransportID As Integer = -1 Implements IDeliveryNote(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem).TransportID

        ''' <summary>
        ''' Datum vystavenia
        ''' </summary>
        Public Property DateIssued As Date = Nothing Implements IDeliveryNote(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem).DateIssued

        ''' <summary>
        ''' Datum expedicie
        ''' </summary>
        Public Property DateOfExpedition As Date = Nothing Implements IDeliveryNote(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem).DateOfExpedition

        ''' <summary>
        ''' Datum zdanenia
        ''' </summary>
        Public Property DateOfInvoicing As Date = Nothing Implements IDeliveryNote(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem).DateOfInvoicing

        ''' <summary>
        ''' Sposob zaplatenia
        ''' </summary>
        Public Property PaymentMethod As Payments.PaymentMethods = Payments.PaymentMethods._NA Implements IDeliveryNote(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem).PaymentMethod

        ''' <summary>
        ''' Starts as a new empty Partner rather than Nothing, so callers can read its members
        ''' before a partner is assigned.
        ''' </summary>
        Public Property Partner As Ixleza.ERP.Partners.Partner = New Ixleza.ERP.Partners.Partner()

        Public Property UserName As String = ""

        Public Property IDUser As Integer = -1

        Public Property OrderNo As String = ""

        Public Property Borrowing As Boolean = False

        ''' <summary>
        ''' Has no initializer, so it holds the default Date value until assigned, unlike the other
        ''' fields here.
        ''' </summary>
        Public Property BorrowingDate As Date


        ''' <summary>
        ''' Makes two separate lookups for the given ID, the number from Cislo and the supplier name
        ''' via ReceiptOfGoods.IDDodavatel. For example, number "P1" and partner "X" give "Číslo: P1
        ''' X".
        ''' </summary>
        Public Shared ReadOnly Property DocumentText(ID As Int) As String
            Get
                Dim CisloDokladu As String = Cislo(ID)
                Dim T As String = "Číslo: " & CisloDokladu

                Dim P As String = Ixleza.ERP.Partners.Partner.Name(ReceiptOfGoods.IDDodavatel(ID))
                T &= " " & P

                Return T
            End Get
        End Property

        ''' <summary>
        ''' Reads the Cislo column of the DOKLADY_Prijemky row, passing "" as the fallback value.
        ''' </summary>
        Public Shared ReadOnly Property Cislo(ID As Integer) As String
            Get
                Return Database.Values.DBValue_String(ID, Ixleza.ERP.Database.TablesForValues.DOKLADY_Prijemky, "Cislo", "")
            End Get
        End Property

        ''' <summary>
        ''' Reads ID_Sklad of the DOKLADY_Prijemky row, with -1 as the fallback value.
        ''' </summary>
        Public Shared ReadOnly Property IDSklad(ID As Integer) As Integer
            Get
                Return Database.Values.DBValue_Integer(ID, Ixleza.ERP.Database.TablesForValues.DOKLADY_Prijemky, "ID_Sklad", -1, True)
            End Get
        End Property

        ''' <summary>
        ''' Reads ID_Stredisko of the same row, with -1 as the fallback value.
        ''' </summary>
        Public Shared ReadOnly Property IDStredisko(ID As Integer) As Integer
            Get
                Return Database.Values.DBValue_Integer(ID, Ixleza.ERP.Database.TablesForValues.DOKLADY_Prijemky, "ID_Stredisko", -1, True)
            End Get
        End Property

        ''' <summary>
        ''' Stores the position as the integer ID_Typ column and casts it back on read. The getter's
        ''' fallback is -1 and the setter's is 0. GetAmount branches on this stored value.
        ''' </summary>
        Public Shared Property Position(ID As Integer) As DocumentPosition
            Get
                Return CType(Database.Values.DBValue_Integer(ID, Ixleza.ERP.Database.TablesForValues.DOKLADY_Prijemky, "ID_Typ", -1, True), DocumentPosition)
            End Get
            Set(value As DocumentPosition)
                Database.Values.DBValue_Integer(ID, Ixleza.ERP.Database.TablesForValues.DOKLADY_Prijemky, "ID_Typ", 0, False) = CInt(value)
            End Set
        End Property

#End Region

#End Region

        ''' <summary>
        ''' Passes -1 to the base constructor, the same sentinel the ID fields here use as their
        ''' default.
        ''' </summary>
        Public Sub New()
            MyBase.New(-1)
        End Sub

        Public Sub New(ID As Integer)
            MyBase.New(ID)
        End Sub

#Region " Methods "

        ''' <summary>
        ''' The getter returns the stored ID_Mena_Cizi only when it is positive. Otherwise it
        ''' returns Currency.Info.ID. For example, a stored 0, or the -1 returned when no value is
        ''' read, both yield Currency.Info.ID. Because of this, writing 0 through the setter reads
        ''' back as Currency.Info.ID.
        ''' </summary>
        Public Shared Property IDMenaCizi(id As Integer) As Integer
            Get
                Using comm As New SQLCommand("SELECT ID_Mena_Cizi FROM DOKLADY_Prijemky with (nolock) WHERE ID=" & id)
                    Dim idMenaCiziValue As Integer = comm.ScalarInt32(-1)

                    'vracat default hodnotu pokud sloupec v databazi neobshauje ID
                    If idMenaCiziValue > 0 Then
                        Return idMenaCiziValue
                    Else
                        Return CInt(Currency.Info.ID)
                    End If

                End Using

            End Get
            Set(value As Integer)
                Using comm As New SQLCommand
                    ' The new value goes in as an Int parameter, and the row ID is appended to the
                    ' text.
                    comm.CommandText = "UPDATE DOKLADY_Prijemky SET ID_Mena_Cizi = " + comm.AddParameter("@ID_Mena_Cizi", SqlDbType.Int, value) + " WHERE ID=" & id
                    comm.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Returns the IDs of the DOKLADY_Polozky rows whose ID_Prijemka equals DeliveryNoteID.
        ''' </summary>
        Public Shared Function GetItemIDs(DeliveryNoteID As Integer) As List(Of Integer)

            Try
                Using Comm As New SQLCommand
                    ' A NULL Je_Zaokrouhleni counts as 0, so only rows flagged as rounding are
                    ' left out. On error this logs the exception and passes it on to the caller.
                    Comm.CommandText = "SELECT ID FROM DOKLADY_Polozky with (nolock) WHERE ID_Prijemka = " & DeliveryNoteID & " AND isnull(Je_Zaokrouhleni,0) = 0 "
                    Return Comm.ExecuteList

                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Batch form of GetItemIDs. It maps each item ID to the ID of its delivery note. The note
        ''' IDs reach the query as a one-column table named "IDs" built by
        ''' Comm.Bulk.Add1ColumnTable. Unlike GetItemIDs, any exception is logged and an empty
        ''' dictionary is returned, so callers cannot tell a failure apart from notes with no items.
        ''' </summary>
        Public Shared Function GetItemIDsWithHeaderID(DeliveryNoteIDs As List(Of Integer)) As Dictionary(Of Integer, Integer)

            Try
                Dim dic As New Dictionary(Of Integer, Integer)
                Using Comm As New SQLCommand
                    Comm.CommandText = "SELECT ID, ID_Prijemka FROM DOKLADY_Polozky with (nolock) WHERE ID_Prijemka In (SELECT ID FROM " + Comm.Bulk.Add1ColumnTable("IDs", "ID", DeliveryNoteIDs) + ") AND isnull(Je_Zaokrouhleni,0) = 0 "

                    While Comm.Read
                        ' Dictionary.Add throws if the same item ID is read twice. The catch then
                        ' discards all rows read so far.
                        dic.Add(Comm.ReadInt32("ID"), Comm.ReadInt32("ID_Prijemka"))
                    End While

                    Return dic
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New Dictionary(Of Integer, Integer)
            End Try
        End Function

        ''' <summary>
        ''' Only issued notes get a real amount. For received notes, a ReceiptOfGoodsAmount is built
        ''' for ID, and PriceLevel is ignored. Any other position returns Nothing,
        ''' so callers must handle a null result.
        ''' </summary>
        Public Shared Function GetAmount(ID As Integer, PriceLevel As Documents.PriceLevels) As DeliveryNoteAmount
            ' The branch depends on the stored ID_Typ, not on the type arguments, which here only
            ' qualify the shared Position property.
            Select Case DeliveryNote(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem).Position(ID)
                Case Documents.DocumentPosition.Issued
                    Return Issued.DeliveryNote.GetAmount(ID, PriceLevel)
                Case Documents.DocumentPosition.Received
                    Return New ReceiptOfGoodsAmount(ID)
            End Select
            Return Nothing
        End Function
#End Region

    End Class

    ''' <summary>
    ''' Abstract base for delivery note amounts. It forwards the note ID and the price item type
    ''' unchanged to DocumentAmount.
    ''' </summary>
    Public MustInherit Class DeliveryNoteAmount
        Inherits DocumentAmount
        Implements IDeliveryNoteAmount

        Public Sub New(DeliveryNoteID As Integer, PriceItemType As PriceDetailItemType)
            MyBase.New(DeliveryNoteID, PriceItemType)
        End Sub


    End Class

    ''' <summary>
    ''' Abstract base for delivery note items. Its link fields default to -1 and its text fields to
    ''' "", so an unlinked invoice, order or catalog reference shows as -1.
    ''' </summary>
    Public MustInherit Class DeliveryNoteItem
        Inherits DocumentItem
        Implements IDeliveryNoteItem

        Public Sub New(ID As Integer)
            MyBase.New(ID)
        End Sub

        ''' <summary>
        ''' ID skladovej polozky alebo ID skladovej podpolozky
        ''' </summary>
        Public Property IDCatalogItem As Integer = -1 Implements IDeliveryNoteItem.IDCatalogItem

        ''' <summary>
        ''' Defaults to -1 like IDCatalogItem, so -1 means no subitem is set.
        ''' </summary>
        Public Property IDCatalogSubitem As Integer = -1 Implements IDeliveryNoteItem.IDCatalogSubitem
        ''' <summary>
        ''' Implements a member of IDocumentItemWithTax, not of IDeliveryNoteItem.
        ''' </summary>
        Public Property IntrastatCode As String = "" Implements IDocumentItemWithTax.IntrastatCode
        ''' <summary>
        ''' Defaults to 0, so a weight total over unset items adds nothing for them.
        ''' </summary>
        Public Property UnitWeightNetto As Double = 0 Implements IDeliveryNoteItem.UnitWeightNetto

        ''' <summary>
        ''' ID prijmovej faktury
        ''' </summary>
        Public Property IDInvoice As Integer = -1 Implements IDeliveryNoteItem.IDInvoice

        ''' <summary>
        ''' Cislo prijmovej faktury
        ''' </summary>
        Public Property InvoiceNumber As String = "" Implements IDeliveryNoteItem.InvoiceNumber

        ''' <summary>
        ''' ID objednavky
        ''' </summary>
        Public Property IDOrder As Integer = -1 Implements IHasOrder.IDOrder

        ''' <summary>
        ''' Cislo objednavky
        ''' </summary>
        Public Property OrderNumber As String = "" Implements IHasOrder.OrderNumber

        ''' <summary>
        ''' ID polozky na objednavke
        ''' </summary>
        Public Property IDOrderItem As Integer = -1 Implements IHasOrderItem.IDOrderItem

        ''' <summary>
        ''' Reads FullItemName for the item ID from the v_DOKLADY_Polozky_Vydej view. Any exception
        ''' is logged and "" is returned, so a failed read looks the same as an empty name.
        ''' </summary>
        Public Shared ReadOnly Property ItemText(ID As Integer) As String
            Get
                Using Comm As New SQLCommand
                    Try
                        Comm.CommandText = "SELECT FullItemName FROM v_DOKLADY_Polozky_Vydej with (nolock) WHERE ID=" & ID
                        Return Comm.ScalarString
                    Catch ex As Exception
                        Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                        Return ""
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' ID skladoveho dokladu
        ''' </summary>
        ''' <param name="ID"></param>
        Public Shared ReadOnly Property IDSkladovyDoklad(ID As Integer) As Integer
            Get
                ' Reads the item row's ID_Prijemka, with -1 as the fallback. This is the reverse
                ' of GetItemIDs, which goes from the note to its items.
                Return Database.Values.DBValue_Integer(ID, Ixleza.ERP.Database.TablesForValues.DOKLADY_Polozky, "ID_Prijemka", -1, True)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Adds no members to DocumentList. It only ties the list to the delivery note interfaces
    ''' through its type constraints.
    ''' </summary>
    Public MustInherit Class DeliveryNoteList(Of TDeliveryNote As IDeliveryNote(Of TDeliveryNote, TDeliveryNoteAmount, TDeliveryNoteItem), TDeliveryNoteLoadParams, TDeliveryNoteAmount As IDeliveryNoteAmount, TDeliveryNoteItem As IDeliveryNoteItem)
        Inherits DocumentList(Of TDeliveryNote, TDeliveryNoteLoadParams, TDeliveryNoteAmount, TDeliveryNoteItem)

        ''' <summary>
        ''' Protected, so only derived list classes can create instances.
        ''' </summary>
        Protected Sub New()
        End Sub

    End Class

End Namespace
