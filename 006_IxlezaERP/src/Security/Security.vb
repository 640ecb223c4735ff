' Records changes to data records in two log tables. ChangeTracker.SaveTrackingLog passes a list
' of ChangeTrackerItem to ICSAsyncSaver, whose constructor starts a background thread that inserts
' one GLOBAL_ICS_Log row per item, all rows of one call sharing a GUID. Logger gathers
' MultiValuePair entries through Add, and SaveLog hands them to WriteLog, which writes a
' GLOBAL_ChangeLog row for each pair whose old and new text differ, with a description looked up
' by record type. Every path takes the user ID from Session.Info.User and reports failures to
' Errors.Logger instead of throwing.
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Documents
Imports Ixleza.ElvaLia
Imports Microsoft.Data.SqlClient

Namespace Security
'''<summary>Třída sledující a zaznamenávající změny na záznamech</summary>
Public Class ChangeTracker : Inherits UIBase(Of IChangeTracker)

	'-------------------------------------------------------------
	'Shared Methods 
	'-------------------------------------------------------------
	''' <summary>Save changes on a record</summary>
	Public Shared Sub SaveTrackingLog(ByVal ID As Integer, ByVal IDParent As Integer, ByVal SubForm As Boolean, ByVal RecordType As Database.Tables,
								ByVal RecordName As String, ByVal RecordDescription As String, ByVal TrackList As List(Of Security.ChangeTrackerItem), ByVal EditMode As ChangeTypes)
		' Creating the saver is all it takes, because its constructor starts the thread. This
		' method therefore returns before any row is written, and the caller gets back neither a
		' result nor an error.
		Dim SaveAsync As New ICSAsyncSaver(ID, IDParent, SubForm, RecordType, RecordName, RecordDescription, TrackList, EditMode)
	End Sub

	''' <summary>
	''' Delegates to the UI inherited from UIBase, and does nothing when no UI is set.
	''' </summary>
	Public Shared Sub ShowLog(ByVal ID As Integer, ByVal Type As Database.Tables)
		If UI IsNot Nothing Then UI.ShowLog(ID, Type)
	End Sub

	''' <summary>
	''' The fields keep the arguments for the worker thread. TrackList is the same list instance the
	''' caller passed, and Save enumerates it on the other thread, so the caller should leave it
	''' unchanged after the call.
	''' </summary>
	Protected Class ICSAsyncSaver
		Dim ID As Integer
		Dim IDParent As Integer
		Dim SubForm As Boolean = False
		Dim RecordType As Database.Tables
		Dim RecordName As String
		Dim RecordDescription As String
		Dim EditMode As ChangeTypes
		Dim TrackList As List(Of ChangeTrackerItem)

		Sub New(ByVal ID As Integer, ByVal IDParent As Integer, ByVal SubForm As Boolean, ByVal RecordType As Database.Tables,
								ByVal RecordName As String, ByVal RecordDescription As String, ByVal TrackList As List(Of Security.ChangeTrackerItem), ByVal EditMode As ChangeTypes)
			Me.ID = ID
			Me.IDParent = IDParent
			Me.SubForm = SubForm
			Me.RecordType = RecordType
			Me.RecordName = RecordName
			Me.RecordDescription = RecordDescription
			Me.EditMode = EditMode
			Me.TrackList = TrackList

			' The thread is started last, so every field is already assigned when Save reads it.
			Dim Thread As New System.Threading.Thread(AddressOf Save) 'Spuštění asynchroního uložení dat
			Thread.Start()
		End Sub

		Private Sub Save()
			Try
				' One GUID per save groups all items of this call. For example, three changed
				' fields give three rows with the same GUID.
				Dim GUID As String = System.Guid.NewGuid.ToString().ToUpper()

				Using Cmd As New SQLClient.SQLCommand()

					'Nalezení parent záznamu
					Dim ParentRecordType As Database.Tables = Database.Tables._NA

					' With IDParent 0 or less the parent type stays _NA. Otherwise a subform
					' record uses its own type as the parent type, and any other record uses
					' Table.Parent(RecordType).
					If IDParent > 0 Then
						If SubForm = False Then ParentRecordType = Table.Parent(RecordType)
						If SubForm = True Then ParentRecordType = RecordType
					End If

					'Nahrání jednotlivých změn
					For Each Item As ChangeTrackerItem In TrackList
						' The statement is rebuilt for every item. The record and parent types are
						' stored as quoted enum names, while the language and EditMode are stored
						' as integers.
						Dim Query As String = ""
						Query += vbNewLine & " INSERT INTO [dbo].[GLOBAL_ICS_Log] "
						Query += vbNewLine & "            ([IDRecord] "
						Query += vbNewLine & "            ,[IDRecordType] "
						Query += vbNewLine & "            ,[IDParentRecord] "
						Query += vbNewLine & "            ,[IDParentRecordType] "
						Query += vbNewLine & "            ,[IDUser] "
						Query += vbNewLine & "            ,[RecordName] "
						Query += vbNewLine & "            ,[RecordDescription] "
						Query += vbNewLine & "            ,[FieldName] "
						Query += vbNewLine & "            ,[FieldControl] "
						Query += vbNewLine & "            ,[FieldValueOrig] "
						Query += vbNewLine & "            ,[FieldValueNew] "
						Query += vbNewLine & "            ,[Created] "
						Query += vbNewLine & "            ,[IDLanguage] "
						Query += vbNewLine & "            ,[GUID] "
						Query += vbNewLine & "            ,[ChangeType]) "
						Query += vbNewLine & " SELECT	  " & ID.ToString() & ", "
						Query += vbNewLine & "            '" & RecordType.ToString() & "', "
						Query += vbNewLine & "            " & IDParent.ToString() & ", "
						Query += vbNewLine & "            '" & ParentRecordType.ToString() & "', "
						' The user is read on the worker thread, so the value is whatever
						' Session.Info.User holds when the thread runs.
						Query += vbNewLine & "            " & Session.Info.User.ID.ToString() & ", "
						Query += vbNewLine & "            '" & SQLClient.Utils.Strings.CorrectSQLString(RecordName.ToString(), 255) & "', "
						Query += vbNewLine & "            '" & SQLClient.Utils.Strings.CorrectSQLString(RecordDescription.ToString(), 255) & "', "
						Query += vbNewLine & "            '" & SQLClient.Utils.Strings.CorrectSQLString(Item.FieldName, 255) & "', "
						Query += vbNewLine & "            '" & SQLClient.Utils.Strings.CorrectSQLString(Item.ControlName, 255) & "', "
						' A Nothing original or new value throws here. The loop then ends: rows
						' already inserted stay, later items are skipped, and the error is logged.
						Query += vbNewLine & "            '" & SQLClient.Utils.Strings.CorrectSQLString(Item.FieldOriginalValue.ToString(), 255) & "', "
						Query += vbNewLine & "            '" & SQLClient.Utils.Strings.CorrectSQLString(Item.FieldNewValue.ToString(), 255) & "', "
						Query += vbNewLine & "            GetDate(), "
						Query += vbNewLine & "            " & CInt(Culture.Translation.Translator.ActiveLanguage).ToString() & ", "
						Query += vbNewLine & "            '" & GUID & "', "
						Query += vbNewLine & "            " & CInt(EditMode) & " "

						Cmd.CommandText = Query
						Cmd.ExecuteNonQuery()
					Next
				End Using

			Catch Ex As Exception
				' Errors only end the thread after being logged. Nothing reaches SaveTrackingLog's
				' caller.
				Errors.Logger.LogEx(Ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub
	End Class
End Class
''' <summary>
''' Holds one changed field for ChangeTracker. Names default to an empty string and values default
''' to Nothing.
''' </summary>
Public Class ChangeTrackerItem
	Public Property FieldName As String = ""
	Public Property FieldOriginalValue As Object = Nothing
	Public Property FieldNewValue As Object = Nothing
	Public Property ControlName As String = ""

	Sub New()
	End Sub

	Sub New(ByVal FieldName As String, ByVal FieldOriginalValue As Object, ByVal FieldNewValue As Object, ByVal ControlName As String)
		Me.FieldName = FieldName
		Me.FieldOriginalValue = FieldOriginalValue
		Me.FieldNewValue = FieldNewValue
		Me.ControlName = ControlName
	End Sub

End Class

''' <summary>
''' Collects value changes for one record and writes them when SaveLog is called. Dispose only
''' empties the pending list.
''' </summary>
Public Class Logger : Implements IDisposable
	Sub New(ByVal IDRecord As Integer, ByVal RecordType As RecordTypes)
		Me.IDRecord = IDRecord
		Me.RecordType = RecordType
	End Sub
	Public Property IDRecord As Integer = -1
	Public Property RecordType As RecordTypes = RecordTypes._NA
	Public Property Items As New List(Of MultiValuePair)
	Public Class MultiValuePair
		Property OriginalValue As Object = Nothing
		Property NewValue As Object = Nothing
		Property ChangeValueType As RecordChangeValueType = RecordChangeValueType._NA
		Property CustomDescription As String = ""
	End Class

	''' <summary>
	''' Appends without checking for duplicates, so the same change added twice is written twice.
	''' </summary>
	Public Sub Add(ByVal ChangeValueType As RecordChangeValueType, ByVal OriginalValue As Object, ByVal NewValue As Object, Optional ByVal CustomDesc As String = "")
		Dim Item As New MultiValuePair
		With Item
			.ChangeValueType = ChangeValueType
			.OriginalValue = OriginalValue
			.NewValue = NewValue
			.CustomDescription = CustomDesc
		End With
		Items.Add(Item)
	End Sub

	Public Sub SaveLog()
		' Writing happens only when there is at least one item and a positive record ID. A logger
		' with the default IDRecord of -1 writes nothing.
		If Items.Count > 0 And IDRecord > 0 Then
			WriteLog(Me)
		End If
	End Sub

#Region "IDisposable Support"
	Private disposedValue As Boolean ' To detect redundant calls

	''' <summary>
	''' Items are cleared on the first call whether or not disposing is set. Later calls find
	''' disposedValue True and do nothing.
	''' </summary>
	Protected Overridable Sub Dispose(disposing As Boolean)
		If Not Me.disposedValue Then
			If disposing Then
			End If

			Items.Clear()

		End If
		Me.disposedValue = True
	End Sub

	Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region

	''' <summary>
	''' Shortcut for a single change: builds a one-item logger and saves it at once, with the same
	''' skip rules as SaveLog.
	''' </summary>
	Shared Sub WriteLog(ByVal IDRecord As Integer, ByVal RecordType As RecordTypes, ByVal ChangeValueType As RecordChangeValueType, ByVal OriginalValue As Object, ByVal NewValue As Object)
		Dim Log As New Logger(IDRecord, RecordType)
		Log.Add(ChangeValueType, OriginalValue, NewValue)
		Log.SaveLog()
	End Sub

	Shared Sub WriteLog(ByVal LogInfo As Logger)
		Using Cmd As New SQLClient.SQLCommand
			Try
				Dim Desc As String = ""
				Dim IDParentRecord As Integer = -1

				' Item record types also fetch the ID of their parent document. Types with no
				' lookup keep an empty description and a parent ID of -1, and ORDER_SUPPLIER_ITEM
				' gets a parent ID but no description.
				Select Case LogInfo.RecordType
					Case RecordTypes.INVOICE : Desc = Documents.Invoices.Invoice(Of Documents.Invoices.Issued.Invoice, Documents.Invoices.Issued.IssuedInvoiceAmount, Documents.Invoices.Issued.InvoiceItem).DocumentText(LogInfo.IDRecord).Trim()
					Case RecordTypes.INVOICE_ITEM : IDParentRecord = Documents.Invoices.InvoiceItem.IDDocument(LogInfo.IDRecord) : Desc = Documents.Invoices.InvoiceItem.ItemText(LogInfo.IDRecord).Trim()
					Case RecordTypes.DELIVERY : Desc = Documents.DeliveryNotes.DeliveryNote(Of Documents.DeliveryNotes.Issued.DeliveryNote, Documents.DeliveryNotes.Issued.IssuedDeliveryNoteAmount, Documents.DeliveryNotes.Issued.DeliveryNoteItem).DocumentText(LogInfo.IDRecord).Trim()
					Case RecordTypes.DELIVERY_ITEM : IDParentRecord = Documents.DeliveryNotes.DeliveryNoteItem.IDSkladovyDoklad(LogInfo.IDRecord) : Desc = Documents.DeliveryNotes.DeliveryNoteItem.ItemText(LogInfo.IDRecord).Trim()
					Case RecordTypes.ORDER_CUSTOMER : Desc = Documents.Orders.Order(Of Documents.Orders.Customer.Order, Documents.Orders.Customer.CustomerOrderAmount, Documents.Orders.Customer.OrderItem).Number(LogInfo.IDRecord).Trim()
					Case RecordTypes.ORDER_CUSTOMER_ITEM : IDParentRecord = Documents.Orders.OrderItem.IDObjednavka(LogInfo.IDRecord) : Desc = Documents.Orders.Customer.OrderItem.ItemText(LogInfo.IDRecord, True).Trim()
					Case RecordTypes.ORDER_SUPPLIER

					Case RecordTypes.ORDER_SUPPLIER_ITEM : IDParentRecord = Documents.Orders.OrderItem.IDObjednavka(LogInfo.IDRecord)

					Case RecordTypes.PAYMENT_Document
					Case RecordTypes.OFFER
					Case RecordTypes.OFFER_ITEM
					Case RecordTypes.WAREHOUSE_RECEIPT_OF_GOODS : Desc = Documents.DeliveryNotes.DeliveryNote(Of Documents.DeliveryNotes.Received.ReceiptOfGoods, Documents.DeliveryNotes.Received.ReceiptOfGoodsAmount, Documents.DeliveryNotes.Received.ReceiptOfGoodsItem).Cislo(LogInfo.IDRecord)
					Case RecordTypes._NA
					Case RecordTypes.Contact

				End Select

				For Each Item As MultiValuePair In LogInfo.Items
					With Item
						' Changes are compared by their text form, so an entry whose original and
						' new value are both 5 writes no row. A Nothing value on either side
						' throws and ends the loop.
						If Not .OriginalValue.ToString() = .NewValue.ToString() Then
							Dim Orig As String = ""
							Dim New2 As String = ""

							' The format is chosen from the type of the original value alone, and
							' the new value is formatted the same way. An Integer 42 becomes "42"
							' and a Double 2.5 becomes "2.500" in the current culture. A new value
							' that cannot be converted to Double throws.
							Select Case .OriginalValue.GetType()
								Case GetType(Integer)
									Orig = CDbl(.OriginalValue.ToString()).ToString("#0")
									New2 = CDbl(.NewValue.ToString()).ToString("#0")
								Case GetType(Double)
									Orig = CDbl(.OriginalValue.ToString()).ToString("#0.000")
									New2 = CDbl(.NewValue.ToString()).ToString("#0.000")
								Case GetType(String)
									Orig = CStr(.OriginalValue)
									New2 = CStr(.NewValue)
								Case Else
									Orig = CStr(.OriginalValue)
									New2 = CStr(.NewValue)
							End Select

							' Every row written here has the change type CHANGE_VALUE. Single
							' quotes in the formatted values are doubled so they survive inside
							' the SQL string literals.
							Cmd.CommandText = "INSERT INTO		GLOBAL_ChangeLog 
					(
					IDRecord, 
					IDRecordType, 
					IDChangeType, 
					IDUser, 
					LogDate, 
					LogText, 
					ValuePrev, 
					ValueNew, 
					IDRecordParent, 
					IDChangeValueType, 
					ChangeValueDesc 
					) SELECT				" & LogInfo.IDRecord & ", 
					" & CInt(LogInfo.RecordType) & ",
					" & CInt(RecordChangeTypes.CHANGE_VALUE) & ",
					" & Session.Info.User.ID & ", 
					GetDate(), 
					'" & SQLClient.Utils.Strings.CorrectSQLString(Desc, 350) & "', 
					'" & Orig.Replace("'", "''") & "', 
					'" & New2.Replace("'", "''") & "', 
					" & IDParentRecord & " , 
					" & .ChangeValueType & ", 
					'" & SQLClient.Utils.Strings.CorrectSQLString(.CustomDescription, 30) & "' "
							' Each changed pair runs as its own statement on the shared command. A
							' failure stops the remaining pairs, but rows already inserted are
							' kept.
							Cmd.ExecuteNonQuery()
						End If
					End With
				Next
			Catch Ex As Exception : Errors.Logger.LogEx(Ex, Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Using
	End Sub

	''' <summary>
	''' Writes a single free-text entry with a caller-chosen change type. It fills no previous or
	''' new values, parent or value type, and ChageInfo becomes the LogText.
	''' </summary>
	Shared Sub WriteLog(ByVal IDRecord As Integer, ByVal RecordType As RecordTypes, ByVal RecordChangeType As RecordChangeTypes, ByVal ChageInfo As String)
		Using Cmd As New SQLClient.SQLCommand
			Try
				Cmd.CommandText = "
	INSERT INTO		GLOBAL_ChangeLog 
					(IDRecord, IDRecordType, IDChangeType, IDUser, LogDate, LogText) 
	SELECT			" & IDRecord & ", " & CInt(RecordType) & "," & CInt(RecordChangeType) & "," & Session.Info.User.ID & ", GetDate(), '" & SQLClient.Utils.Strings.CorrectSQLString(ChageInfo, 350) & "' "
				Cmd.ExecuteNonQuery()

			Catch Ex As Exception : Errors.Logger.LogEx(Ex, Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Using
	End Sub
End Class
End Namespace
