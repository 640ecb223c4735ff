' Reads, writes and removes the delivery details of an order's end customer, which are kept in two
' places: a detail row in OBJEDNAVKY_CustomInfo_Subcustomer and the transport and payment-type
' columns of the order row itself. Load fills Info for an order, while LoadByID fills the same
' fields from the end customer's contact record so they can be put on an order. Store writes Info
' back to both places, and Delete clears both. RecordID carries the detail row ID from loading to
' storing. Only order documents (OBJEDNAVKY) are handled; any other document type leaves
' everything unchanged.
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Database

Namespace Documents.Orders.Customer.SubcustomerInfo
  ''' <summary>
  ''' Delivery details of an end customer on a customer order. RecordID -1 means no detail row is
  ''' known yet, and Store then uses the order's detail row or adds one.
  ''' </summary>
  Public Class SubcustomerInfoSubcustomer
    Inherits SubcustomerInfoBase


#Region "Properties"

    ''' <summary>
    ''' ID of the detail row that Store updates. Load sets it, LoadByID resets it to -1, Store sets
    ''' it after its lookup or insert, and Store also sets it back to -1 when it removes a row it
    ''' added.
    ''' </summary>
    Public Property RecordID As Integer
    ''' <summary>
    ''' Store writes only the subcustomer ID, name, address and contacts to the detail row, and the
    ''' transport and payment IDs to the order. Transport name and price, currency and payment name
    ''' come from joined tables on load and are never written back.
    ''' </summary>
    Public Property Info As Ixleza.ERP.Partners.Customer.Subcustomer

#End Region


#Region "Methods"

#Region "Methods - Overridable"

    ''' <summary>
    ''' Starts with no stored row (RecordID -1), so the first Store uses the order's detail row or
    ''' adds a new one.
    ''' </summary>
    Public Sub New()
      MyBase.New(SubcustomerTypes.Subcustomer)
      RecordID = -1
      ' Load, LoadByID and Store use Info's members without checking for Nothing, so it must exist
      ' from the start.
      Info = New Partners.Customer.Subcustomer
    End Sub


    ''' <summary>
    ''' The query starts from OBJEDNAVKY and left-joins the detail table. An order with no detail
    ''' row therefore still returns one row, with NULL detail columns, and RecordID is then read
    ''' with -1 passed as the default.
    ''' </summary>
    Public Overrides Sub Load(ByVal DocumentID As Integer, ByVal DocumentType As TableEnum)
      Using sqlCommand As New SQLCommand
        Try
          Select Case DocumentType
            Case TableEnum.OBJEDNAVKY

              Dim sqlQuery As New Query
              sqlQuery.Append("	SELECT		OBJEDNAVKY_CustomInfo_Subcustomer.ID												RecordID, ")
              sqlQuery.Append("				OBJEDNAVKY_CustomInfo_Subcustomer.SubcustomerID										SubcustomerID, ")
              sqlQuery.Append("				OBJEDNAVKY_CustomInfo_Subcustomer.Nazev												Name, ")
              ' Transport and payment IDs come from the order row, not the detail row, so they
              ' load even when the order has no detail row.
              sqlQuery.Append("				OBJEDNAVKY.IDSubordinatedTransport													TransportID, ")
              sqlQuery.Append("				isnull(DOPRAVA_CIS_SubordinatedCustomerTransports.TransportName, '')				TransportName, ")
              sqlQuery.Append("				isnull(DOPRAVA_CIS_SubordinatedCustomerTransports.ChargedExtra, 0)					TransportPriceCharged, ")
              sqlQuery.Append("				isnull(DOPRAVA_CIS_SubordinatedCustomerTransports.ChargedExtraValue, 0)				TransportPriceValue, ")
              ' When the order has no ID_MenaCizi the column is -1, and ReadEnum turns that into a
              ' Currencies value.
              sqlQuery.Append("				isnull(OBJEDNAVKY.ID_MenaCizi, " & -1 & ")	CurrencyID, ")
              sqlQuery.Append("				OBJEDNAVKY.IDSubordinatedPaymentType												PaymentTypeID, ")
              sqlQuery.Append("				isnull(SHOP_SubordinatedCustomerPayments.Name, '')									PaymentTypeName, ")
              sqlQuery.Append("				OBJEDNAVKY_CustomInfo_Subcustomer.Ulice												Street, ")
              sqlQuery.Append("				OBJEDNAVKY_CustomInfo_Subcustomer.Mesto												City, ")
              sqlQuery.Append("				OBJEDNAVKY_CustomInfo_Subcustomer.PSC												ZIPCode, ")
              sqlQuery.Append("				OBJEDNAVKY_CustomInfo_Subcustomer.Stat												State, ")
              sqlQuery.Append("				OBJEDNAVKY_CustomInfo_Subcustomer.Telefon											PhoneNumber, ")
              sqlQuery.Append("				OBJEDNAVKY_CustomInfo_Subcustomer.Email												Email ")
              sqlQuery.Append("	FROM		OBJEDNAVKY									with (nolock) ")
              sqlQuery.Append("	LEFT JOIN	OBJEDNAVKY_CustomInfo_Subcustomer			with (nolock)	ON	OBJEDNAVKY_CustomInfo_Subcustomer.OrderID = OBJEDNAVKY.ID ")
              sqlQuery.Append("	LEFT JOIN	DOPRAVA_CIS_SubordinatedCustomerTransports	with (nolock)	ON	DOPRAVA_CIS_SubordinatedCustomerTransports.ID = OBJEDNAVKY.IDSubordinatedTransport ")
              sqlQuery.Append("	LEFT JOIN	SHOP_SubordinatedCustomerPayments			with (nolock)	ON	SHOP_SubordinatedCustomerPayments.ID = OBJEDNAVKY.IDSubordinatedPaymentType ")
              sqlQuery.Append("	WHERE		OBJEDNAVKY.ID = " & DocumentID & " ")

              sqlCommand.CommandText = sqlQuery.Text
            ' For any other document type the method returns at once, leaving RecordID and Info as
            ' they were.
            Case Else
              Exit Sub
          End Select

          ' Only the first returned row is read. If no order has this ID, nothing is assigned and
          ' the previous values stay.
          If (sqlCommand.Read) Then
            RecordID = sqlCommand.ReadInt32("RecordID", -1)
            Info.ID = sqlCommand.ReadInt32("SubcustomerID", -1)
            Info.Name = sqlCommand.ReadString("Name")
            Info.TransportID = sqlCommand.ReadInt32("TransportID", -1)
            Info.TransportName = sqlCommand.ReadString("TransportName")
            Info.TransportPriceCharged = sqlCommand.ReadBoolean("TransportPriceCharged")
            Info.TransportPriceValue = sqlCommand.ReadDouble("TransportPriceValue")
            Info.CurrencyID = sqlCommand.ReadEnum(Of Currencies)("CurrencyID")
            Info.PaymentTypeID = sqlCommand.ReadInt32("PaymentTypeID", -1)
            Info.PaymentTypeName = sqlCommand.ReadString("PaymentTypeName")
            Info.Address.Street = sqlCommand.ReadString("Street")
            Info.Address.City = sqlCommand.ReadString("City")
            Info.Address.ZIPCode = sqlCommand.ReadString("ZIPCode")
            Info.Address.State = sqlCommand.ReadString("State")
            Info.Contacts.PhoneNumber = sqlCommand.ReadString("PhoneNumber")
            Info.Contacts.Email = sqlCommand.ReadString("Email")
          End If

        Catch ex As Exception
          ' Errors are logged and not rethrown, so the caller gets no signal and Info may be only
          ' partly filled.
          Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
      End Using
    End Sub

    ''' <summary>
    ''' Fills Info from the SYSTEM_Kontakty record of the end customer rather than from an order.
    ''' The transport comes from the contact's custom info, and the state is the Val_1 text of the
    ''' a_Ciselnik row that Subcustomer.Stat points to.
    ''' </summary>
    Public Sub LoadByID(ByVal SubcustomerID As Integer)
      Using sqlCommand As New SQLCommand
        Try
          Dim sqlQuery As New Query
          sqlQuery.Append("	SELECT		Subcustomer.ID																	SubcustomerID, ")
          sqlQuery.Append("				Subcustomer.NazevFirmy															Name, ")
          sqlQuery.Append("				isnull(SYSTEM_Kontakty_CustomInfo.ID_TransportSubordinatedCustomer, -1)			TransportID, ")
          sqlQuery.Append("				isnull(DOPRAVA_CIS_SubordinatedCustomerTransports.TransportName, '')			TransportName, ")
          sqlQuery.Append("				isnull(DOPRAVA_CIS_SubordinatedCustomerTransports.ChargedExtra, 0)				TransportPriceCharged, ")
          sqlQuery.Append("				isnull(DOPRAVA_CIS_SubordinatedCustomerTransports.ChargedExtraValue, 0)			TransportPriceValue, ")
          sqlQuery.Append("				isnull(Subcustomer.ID_Mena, " & -1 & ")	CurrencyID, ")
          ' A contact record holds no payment type, so the payment type is always set to -1 with
          ' an empty name.
          sqlQuery.Append("				-1																				PaymentTypeID, ")
          sqlQuery.Append("				''																				PaymentTypeName, ")
          sqlQuery.Append("				Subcustomer.Ulice																Street, ")
          sqlQuery.Append("				Subcustomer.Mesto																City, ")
          sqlQuery.Append("				Subcustomer.PSC																	ZIPCode, ")
          sqlQuery.Append("				Staty.Val_1																		State, ")
          ' Phone and email each take the newest contact entry (highest ID) of their type for this
          ' subcustomer. The value is NULL when there is none.
          sqlQuery.Append("				(SELECT TOP 1 ObsahKontaktu FROM SYSTEM_Kontakty_SeznamKontaktu with (nolock) WHERE KontaktID = " & SubcustomerID & " AND TypKontaktuID = 421 ORDER BY ID DESC)	PhoneNumber, ")
          sqlQuery.Append("				(SELECT TOP 1 ObsahKontaktu FROM SYSTEM_Kontakty_SeznamKontaktu with (nolock) WHERE KontaktID = " & SubcustomerID & " AND TypKontaktuID = 424 ORDER BY ID DESC)	Email ")
          sqlQuery.Append("	FROM		SYSTEM_Kontakty		Subcustomer				with (nolock) ")
          sqlQuery.Append("	LEFT JOIN	SYSTEM_Kontakty_CustomInfo					with (nolock)	ON	SYSTEM_Kontakty_CustomInfo.ID_Kontakt = Subcustomer.ID ")
          sqlQuery.Append("	LEFT JOIN	a_Ciselnik		Staty						with (nolock)	ON	Staty.ID = Subcustomer.Stat ")
          sqlQuery.Append("	LEFT JOIN	DOPRAVA_CIS_SubordinatedCustomerTransports	with (nolock)	ON	DOPRAVA_CIS_SubordinatedCustomerTransports.ID = SYSTEM_Kontakty_CustomInfo.ID_TransportSubordinatedCustomer ")
          sqlQuery.Append("	WHERE		Subcustomer.ID = " & SubcustomerID & " ")

          sqlCommand.CommandText = sqlQuery.Text

          ' If no contact has this ID, nothing changes, including RecordID.
          If (sqlCommand.Read) Then
            ' Reset so that the next Store looks up the detail row of the order it stores to,
            ' and adds one only when that order has none.
            RecordID = -1
            Info.ID = sqlCommand.ReadInt32("SubcustomerID", -1)
            Info.Name = sqlCommand.ReadString("Name")
            Info.TransportID = sqlCommand.ReadInt32("TransportID", -1)
            Info.TransportName = sqlCommand.ReadString("TransportName")
            Info.TransportPriceCharged = sqlCommand.ReadBoolean("TransportPriceCharged")
            Info.TransportPriceValue = sqlCommand.ReadDouble("TransportPriceValue")
            Info.CurrencyID = sqlCommand.ReadEnum(Of Currencies)("CurrencyID")
            Info.PaymentTypeID = sqlCommand.ReadInt32("PaymentTypeID", -1)
            Info.PaymentTypeName = sqlCommand.ReadString("PaymentTypeName")
            Info.Address.Street = sqlCommand.ReadString("Street")
            Info.Address.City = sqlCommand.ReadString("City")
            Info.Address.ZIPCode = sqlCommand.ReadString("ZIPCode")
            Info.Address.State = sqlCommand.ReadString("State")
            Info.Contacts.PhoneNumber = sqlCommand.ReadString("PhoneNumber")
            Info.Contacts.Email = sqlCommand.ReadString("Email")
          End If

        Catch ex As Exception
          ' Errors are logged and swallowed, as in Load.
          Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
      End Using
    End Sub


    ''' <summary>
    ''' Runs in this order: choose the target row, insert one if needed, then run a single command
    ''' that updates the detail row and the order together. Example: order 500 has no detail row and
    ''' RecordID is -1. The lookup finds nothing, AddRow returns a new ID such as 37, and row 37
    ''' gets OrderID 500 plus Info's values, then order 500 gets its transport and payment IDs. A
    ''' second Store skips straight to updating row 37.
    ''' </summary>
    Public Overrides Sub Store(ByVal DocumentID As Integer, ByVal DocumentType As TableEnum)
      Using sqlCommand As New SQLCommand
        ' Stays -1 unless this call inserted a row, so the rollback below deletes only a row
        ' created here.
        Dim AddedRecordID As Integer = -1
        Try
          Dim SC_Table As String = "", SC_DocumentIDField As String = "", SC_Script2 As String = ""

          Select Case DocumentType

            Case TableEnum.OBJEDNAVKY
              SC_Table = "OBJEDNAVKY_CustomInfo_Subcustomer"
              SC_DocumentIDField = "OrderID"
              ' Appended after the detail UPDATE so that both statements run as one command. It
              ' sets the order's transport and payment IDs from Info.
              SC_Script2 = " 
	UPDATE	OBJEDNAVKY 
	SET		IDSubordinatedTransport = " & Info.TransportID & ", 
			IDSubordinatedPaymentType = " & Info.PaymentTypeID & " 
	WHERE	ID = " & DocumentID

            Case Else
              ' Other document types return without writing anything.
              Exit Sub
          End Select

          ' The order's existing row is used when there is one; otherwise a new row is added first
          ' and then filled by the UPDATE below. RecordID keeps the ID, so storing again updates
          ' the same row.
          If (RecordID <= 0) Then
            Using lookupCommand As New SQLCommand
              ' When an order has several detail rows, the one with the lowest ID is used.
              lookupCommand.CommandText = "SELECT TOP 1 ID FROM " & SC_Table & " WHERE " & SC_DocumentIDField & " = " & lookupCommand.AddParameter("@DocumentID", SqlDbType.Int, DocumentID) & " ORDER BY ID"
              If (lookupCommand.Read) Then RecordID = lookupCommand.ReadInt32("ID", -1)
            End Using
          End If
          If (RecordID <= 0) Then
            ' AddRow's result is converted with CInt and becomes the row the UPDATE below fills.
            RecordID = CInt(Table.AddRow(SC_Table))
            AddedRecordID = RecordID
          End If

          ' When RecordID is already positive it is used as is, whatever DocumentID is passed, and
          ' that row's OrderID is set to DocumentID.
          sqlCommand.CommandText = " 
	UPDATE		" & SC_Table & " 
	SET			" & SC_DocumentIDField & " =	" & sqlCommand.AddParameter("@" & SC_DocumentIDField, SqlDbType.Int, DocumentID) & ", 
				SubcustomerID =			" & sqlCommand.AddParameter("@SubcustomerID", SqlDbType.Int, Info.ID) & ", 
				Nazev =					" & sqlCommand.AddParameter("@Nazev", SqlDbType.NVarChar, Info.Name) & ", 
				Ulice =					" & sqlCommand.AddParameter("@Ulice", SqlDbType.NVarChar, Info.Address.Street) & ", 
				Mesto =					" & sqlCommand.AddParameter("@Mesto", SqlDbType.NVarChar, Info.Address.City) & ", 
				PSC =					" & sqlCommand.AddParameter("@PSC", SqlDbType.NVarChar, Info.Address.ZIPCode) & ", 
				Stat =					" & sqlCommand.AddParameter("@Stat", SqlDbType.NVarChar, Info.Address.State) & ", 
				Telefon =				" & sqlCommand.AddParameter("@Telefon", SqlDbType.NVarChar, Info.Contacts.PhoneNumber) & ", 
				Email =					" & sqlCommand.AddParameter("@Email", SqlDbType.NVarChar, Info.Contacts.Email) & " 
	WHERE		ID = " & RecordID & "
	 
	 " & SC_Script2
          ' Any error is logged and passed on to the caller; a row added by this call is removed.
          sqlCommand.ExecuteNonQuery()

        Catch ex As Exception
          Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
          ' A detail row that already existed before this call is left in place. Only a row added
          ' by this call is deleted, and RecordID goes back to -1 so the next Store starts over.
          If (AddedRecordID > 0) Then
            Table.DeleteRow("OBJEDNAVKY_CustomInfo_Subcustomer", AddedRecordID)
            RecordID = -1
          End If
          ' Unlike Load and Delete, Store rethrows after logging.
          Throw
        End Try
      End Using
    End Sub

    ''' <summary>
    ''' Deletes every detail row of the order and resets its transport and payment IDs to -1, in one
    ''' command. RecordID is not reset here.
    ''' </summary>
    Public Overrides Sub Delete(ByVal DocumentID As Integer, ByVal DocumentType As TableEnum)
      Using sqlCommand As New SQLCommand
        Try
          ' No other document type has a case, so for those nothing is executed.
          Select Case DocumentType

            Case TableEnum.OBJEDNAVKY
              sqlCommand.CommandText = " 
  DELETE FROM OBJEDNAVKY_CustomInfo_Subcustomer WHERE OrderID = " & DocumentID & " 
	
	UPDATE	OBJEDNAVKY 
	SET		IDSubordinatedTransport = -1, 
			IDSubordinatedPaymentType = -1 
	WHERE	ID = " & DocumentID
              sqlCommand.ExecuteNonQuery(10)

          End Select

        Catch ex As Exception
          ' Errors are logged and swallowed.
          Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
      End Using
    End Sub

#End Region


#End Region

  End Class
End Namespace
