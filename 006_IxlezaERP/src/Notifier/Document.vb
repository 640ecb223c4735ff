' Tracks the notification events recorded for one customer order or issued invoice. At
' construction, Document loads the status events defined for its type and joins the recorded
' status rows, keeping one DocumentStatus per event, sorted by event. The shared UpdateStatus
' writes a new status through a stored procedure. StatusAttribute lets fields be tagged with a
' document type.
Namespace Notifier
	Public Class Document
		Inherits SortedList(Of NotificationEvents, DocumentStatus)

		Public ReadOnly Property ID As Integer = -1
		Public ReadOnly Property Type As NotifiedDocument = NotifiedDocument._NA
		Public ReadOnly Property History As History

		''' <summary>
		''' ID and Type must be assigned before LoadData, because it builds its query from both;
		''' History is created only after the statuses have loaded.
		''' </summary>
		Public Sub New(ByVal ID As Integer, ByVal Type As NotifiedDocument)
			Me.ID = ID
			Me.Type = Type

			Me.LoadData()

			Me.History = New Ixleza.ERP.Notifier.History(ID, Type)
		End Sub

		Private Sub LoadData()
			Try
				Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand
					Dim SQLText As String = ""
					SQLText &= vbCrLf & "Select     ID, "
					SQLText &= vbCrLf & "           EvaluateDate, "
					SQLText &= vbCrLf & "           Notified, "
					SQLText &= vbCrLf & "           NotifiedDate  "

					' Only CustomerOrder and IssuedInvoice add a FROM clause. For any other type
					' the query fails, and the logged error leaves the list empty.
					Select Case Me.Type
						Case NotifiedDocument.CustomerOrder
							SQLText &= vbCrLf & "From       dbo.fn_NOTIFIER_Statuses_Order(" & Me.ID & ") StatusList	 "
						Case NotifiedDocument.IssuedInvoice
							SQLText &= vbCrLf & "From       dbo.fn_NOTIFIER_Statuses_Invoice(" & Me.ID & ") StatusList	 "
					End Select

					' The left join keeps every event the function returns, even one not recorded
					' yet. Such rows read Notified as 0 and NotifiedDate as the default Date. The
					' enum values are concatenated as their numbers.
					SQLText &= vbCrLf & "           Left Join "
					SQLText &= vbCrLf & "           NOTIFIER_Statuses Statuses with (nolock) ON StatusList.ID = Statuses.IDStatus And "
					SQLText &= vbCrLf & "           Statuses.IDDocument = " & Me.ID & " And "
					SQLText &= vbCrLf & "           Statuses.IDDocumentType =  " & Me.Type

					SQLCommand.CommandText = SQLText

					While SQLCommand.Read
						Dim Status As New Ixleza.ERP.Notifier.DocumentStatus(SQLCommand.ReadInt32("ID", -1),
																			 SQLCommand.ReadDateTime("EvaluateDate", New Date),
																			 SQLCommand.ReadInt32("Notified", 0),
																			 SQLCommand.ReadDateTime("NotifiedDate", New Date))
						' When an event ID repeats, the first row read is kept.
						If Not Me.ContainsKey(Status.EventID) Then Me.Add(Status.EventID, Status)

					End While
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

		''' <summary>
		''' Stamps the status with the database server's time via GetDate(). Unlike LoadData it has
		''' no Try, so errors reach the caller.
		''' </summary>
		Public Shared Sub UpdateStatus(ByVal IDDocument As Integer, ByVal DocType As NotifiedDocument, ByVal StatusEvent As NotificationEvents)
			Using SQLCommand As New Ixleza.ElvaLia.SQLClient.SQLCommand
				SQLCommand.CommandText = "EXEC sp_NOTIFIER_WriteStatus " & IDDocument & ", " & DocType & ", " & StatusEvent & ", GetDate() "
				SQLCommand.ExecuteNonQuery(2)
			End Using
		End Sub



	End Class

	Public Class DocumentStatus
		Public ReadOnly Property EventID As NotificationEvents
		Public ReadOnly Property EvaluationDate As Date
		Public ReadOnly Property Notified As NotificationResults
		Public ReadOnly Property NotifiedDate As Date

		Public Sub New(ByVal EventID As NotificationEvents, ByVal EvaluationDate As Date, ByVal Notified As NotificationResults, ByVal NotifiedDate As Date)
			Me.EventID = EventID
			Me.EvaluationDate = EvaluationDate
			Me.Notified = Notified
			Me.NotifiedDate = NotifiedDate
		End Sub

	End Class

	''' <summary>
	''' Can only be applied to fields; DocType stays _NA until the constructor sets it.
	''' </summary>
	<AttributeUsage(AttributeTargets.Field)>
	Public Class StatusAttribute
		Inherits Attribute

		Public ReadOnly Property DocType As NotifiedDocument = NotifiedDocument._NA

		Public Sub New(ByVal DocType As NotifiedDocument)
			Me.DocType = DocType
		End Sub

	End Class


End Namespace
