Imports Ixleza.ERP.Documents.Orders.Customer
Imports Ixleza.ERP.Errors.Logger
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Config.Global
Imports Ixleza.ERP.Config.Global.ConfigurationUtils.ConfigurationID
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.TypeExtensions

Imports System.Reflection

Namespace Warehouse.OrderPicking

''' <summary>
''' Connection between zones
''' </summary>
''' <remarks>Propojení zón</remarks>
Public Class ZoneConnection

	''' <summary>
	''' ID
	''' </summary>
	Public Property ID As Integer = -1

	''' <summary>
	''' ID of warehouse
	''' </summary>
	''' <remarks>ID skladu</remarks>
	Public Property WarehouseID As Integer = -1

	''' <summary>
	''' Connection name
	''' </summary>
	''' <remarks>Jméno propojení mezi zónami</remarks>
	Public Property Name As String = ""

	''' <summary>
	''' Description
	''' </summary>
	''' <remarks>Popis</remarks>
	Public Property Description As String = ""

	''' <summary>
	''' ID of the first zone
	''' </summary>
	''' <remarks>ID první zóny</remarks>
	Public Property BeginZoneID As Integer = -1

	''' <summary>
	''' Name of the first zone
	''' </summary>
	''' <remarks>Jméno první zóny</remarks>
	Public Property BeginZoneName As String = ""

	''' <summary>
	''' ID of the second zone
	''' </summary>
	''' <remarks>ID druhé zóny</remarks>
	Public Property EndZoneID As Integer = -1

	''' <summary>
	''' Name of the second zone
	''' </summary>
	''' <remarks>Jméno druhé zóny</remarks>
	Public Property EndZoneName As String = ""

	''' <summary>
	''' Creates new instance of Zone connection
	''' </summary>
	''' <param name="WarehouseID">ID of warehouse</param>
	Public Sub New(ByVal WarehouseID As Integer)

		Me.WarehouseID = WarehouseID
	End Sub

	''' <summary>
	''' Creates new instance of Zone connection
	''' </summary>
	''' <param name="WarehouseID">ID of warehouse</param>
	''' <param name="BeginZoneID">ID of the first zone from the connection</param>
	''' <param name="EndZoneID">ID of the second zone from the connection</param>
	Public Sub New(ByVal WarehouseID As Integer, ByVal BeginZoneID As Integer, ByVal EndZoneID As Integer)

		Me.WarehouseID = WarehouseID
		Me.BeginZoneID = BeginZoneID
		Me.EndZoneID = EndZoneID
	End Sub

	''' <summary>
	''' Loads the list of connections before the zone
	''' </summary>
	''' <param name="WarehouseID">ID of the warehouse</param>
	''' <param name="ZoneID">ID of the zone</param>
	Public Shared Function DBGetConnectionsBefore(ByVal WarehouseID As Integer, ByVal ZoneID As Integer) As IList(Of ZoneConnection)

		Using cmd As New SQLCommand

			Try

				' Lists the links that lead into the zone, meaning those whose EndZoneID matches.
				' The WarehouseID argument does not filter the query, and each object's warehouse
				' is overwritten by the row's value. Zone names stay empty because no zone table
				' is joined.
				Dim result As New List(Of ZoneConnection)

				' get connections before the current zone
				cmd.CommandText = "
	SELECT ID, 
	       WarehouseID, 
	       Name, 
	       Description, 
	       BeginZoneID, 
	       EndZoneID 
	FROM   SKLAD_WMS_ZoneConnections 
	WHERE  EndZoneID = " & cmd.AddParameter("@ZoneID", SqlDbType.Int, ZoneID)

				While cmd.Read
					' connection
					Dim connection As New ZoneConnection(WarehouseID)
					connection.ID = cmd.Reader("ID").ToString.ToInt32
					connection.WarehouseID = cmd.Reader("WarehouseID").ToString.ToInt32
					connection.Name = cmd.Reader("Name").ToString
					connection.Description = cmd.Reader("Description").ToString
					connection.BeginZoneID = cmd.Reader("BeginZoneID").ToString.ToInt32
					connection.EndZoneID = cmd.Reader("EndZoneID").ToString.ToInt32

					result.Add(connection)
				End While

				Return result

			Catch ex As Exception

				LogEx(ex, MethodBase.GetCurrentMethod)

				' An error and a zone without links both give an empty list; only the log shows
				' the difference.
				Return New List(Of ZoneConnection)
			End Try
		End Using
	End Function

	''' <summary>
	''' Loads the list of connections after the zone
	''' </summary>
	''' <param name="WarehouseID">ID of the warehouse</param>
	''' <param name="ZoneID">ID of the zone</param>
	Public Shared Function DBGetConnectionsAfter(ByVal WarehouseID As Integer, ByVal ZoneID As Integer) As IList(Of ZoneConnection)

		Using cmd As New SQLCommand

			Try

				' Same as DBGetConnectionsBefore but matching BeginZoneID, so these are the links
				' leading out of the zone. The warehouse and zone name rules are the same.
				Dim result As New List(Of ZoneConnection)

				' get connections after the current zone
				cmd.CommandText = "
	SELECT ID, 
	       WarehouseID, 
	       Name, 
	       Description, 
	       BeginZoneID, 
	       EndZoneID 
	FROM   SKLAD_WMS_ZoneConnections 
	WHERE  BeginZoneID = " & cmd.AddParameter("@ZoneID", SqlDbType.Int, ZoneID)

				While cmd.Read
					' connection
					Dim connection As New ZoneConnection(WarehouseID)
					connection.ID = cmd.Reader("ID").ToString.ToInt32
					connection.WarehouseID = cmd.Reader("WarehouseID").ToString.ToInt32
					connection.Name = cmd.Reader("Name").ToString
					connection.Description = cmd.Reader("Description").ToString
					connection.BeginZoneID = cmd.Reader("BeginZoneID").ToString.ToInt32
					connection.EndZoneID = cmd.Reader("EndZoneID").ToString.ToInt32

					result.Add(connection)
				End While

				Return result

			Catch ex As Exception

				LogEx(ex, MethodBase.GetCurrentMethod)

				Return New List(Of ZoneConnection)
			End Try
		End Using
	End Function

	''' <summary>
	''' Loads connections
	''' </summary>
	''' <param name="WarehouseID">ID of the warehouse</param>
	''' <param name="OrderType">Type of the order</param>
	Public Shared Function DBLoadConnections(ByVal WarehouseID As Integer, ByVal OrderType As DruhObjednavky) As SortedList(Of Integer, ZoneConnection)

		Using cmd As New SQLCommand

			Try

				' WarehouseID -1 leaves out both the warehouse filter and its parameter, so
				' connections of every warehouse are listed. The order type is tested on the begin
				' zone only.
				Dim result As New SortedList(Of Integer, ZoneConnection)

				' get connections
				cmd.CommandText = "
	SELECT		ISNULL(SKLAD_WMS_ZoneConnections.ID, -1)				ID, 
				ISNULL(SKLAD_WMS_ZoneConnections.WarehouseID, -1)		WarehouseID, 
				ISNULL(SKLAD_WMS_ZoneConnections.Name, '')				Name, 
				ISNULL(SKLAD_WMS_ZoneConnections.Description, '')		Description, 
				ISNULL(BeginZone.ID, -1)								BeginZoneID, 
				ISNULL(BeginZone.Name, '')								BeginZoneName, 
				ISNULL(EndZone.ID, -1)									EndZoneID, 
				ISNULL(EndZone.Name, '')								EndZoneName 
	FROM		SKLAD_WMS_ZoneConnections			WITH (NOLOCK) 
	LEFT JOIN	SKLAD_WMS_Zones		BeginZone		WITH (NOLOCK) ON BeginZone.ID = SKLAD_WMS_ZoneConnections.BeginZoneID 
	LEFT JOIN	SKLAD_WMS_Zones		EndZone			WITH (NOLOCK) ON EndZone.ID = SKLAD_WMS_ZoneConnections.EndZoneID 
	WHERE		BeginZone.OrderType = " & cmd.AddParameter("@OrderType", SqlDbType.Int, OrderType) & " 
	" & If(WarehouseID = -1, "", "		AND	SKLAD_WMS_ZoneConnections.ID IN (SELECT ID FROM SKLAD_WMS_ZoneConnections WHERE WarehouseID = " & cmd.AddParameter("@WarehouseID", SqlDbType.Int, WarehouseID) & ") ")

				While cmd.Read
					' connection
					Dim connection As New ZoneConnection(WarehouseID)
					connection.ID = cmd.Reader("ID").ToString.ToInt32
					connection.WarehouseID = cmd.Reader("WarehouseID").ToString.ToInt32
					connection.Name = cmd.Reader("Name").ToString
					connection.Description = cmd.Reader("Description").ToString
					connection.BeginZoneID = cmd.Reader("BeginZoneID").ToString.ToInt32
					connection.BeginZoneName = cmd.Reader("BeginZoneName").ToString
					connection.EndZoneID = cmd.Reader("EndZoneID").ToString.ToInt32
					connection.EndZoneName = cmd.Reader("EndZoneName").ToString

					' SortedList.Add throws on a duplicate ID. The catch then drops every row read
					' so far and returns an empty list.
					result.Add(connection.ID, connection)
				End While

				Return result

			Catch ex As Exception

				LogEx(ex, MethodBase.GetCurrentMethod)

				Return New SortedList(Of Integer, ZoneConnection)
			End Try
		End Using
	End Function

#Region "		Loading"


	''' <summary>
	''' Loads the specific connection from database
	''' </summary>
	''' <param name="ZoneConnectionID">ID of the connection to load</param>
	Public Shared Function DBLoad(ByVal WarehouseID As Integer, ByVal ZoneConnectionID As Integer) As ZoneConnection

		Using cmd As New SQLCommand

			Try

				cmd.CommandText = "
	SELECT		ISNULL(SKLAD_WMS_ZoneConnections.ID, -1)				ID, 
				ISNULL(SKLAD_WMS_ZoneConnections.WarehouseID, -1)		WarehouseID, 
				ISNULL(SKLAD_WMS_ZoneConnections.Name, '')				Name, 
				ISNULL(SKLAD_WMS_ZoneConnections.Description, '')		Description, 
				ISNULL(BeginZone.ID, -1)								BeginZoneID, 
				ISNULL(BeginZone.Name, '')								BeginZoneName, 
				ISNULL(EndZone.ID, -1)									EndZoneID, 
				ISNULL(EndZone.Name, '')								EndZoneName 
	FROM		SKLAD_WMS_ZoneConnections			WITH (NOLOCK) 
	LEFT JOIN	SKLAD_WMS_Zones		BeginZone		WITH (NOLOCK) ON BeginZone.ID = SKLAD_WMS_ZoneConnections.BeginZoneID 
	LEFT JOIN	SKLAD_WMS_Zones		EndZone			WITH (NOLOCK) ON EndZone.ID = SKLAD_WMS_ZoneConnections.EndZoneID 
	WHERE		SKLAD_WMS_ZoneConnections.ID = " & cmd.AddParameter("@ZoneConnectionID", SqlDbType.Int, ZoneConnectionID) & " "

				If cmd.Read Then

					' connection
					Dim connection As New ZoneConnection(WarehouseID)
					connection.ID = cmd.Reader("ID").ToString.ToInt32
					connection.WarehouseID = cmd.Reader("WarehouseID").ToString.ToInt32
					connection.Name = cmd.Reader("Name").ToString
					connection.Description = cmd.Reader("Description").ToString
					connection.BeginZoneID = cmd.Reader("BeginZoneID").ToString.ToInt32
					connection.BeginZoneName = cmd.Reader("BeginZoneName").ToString
					connection.EndZoneID = cmd.Reader("EndZoneID").ToString.ToInt32
					connection.EndZoneName = cmd.Reader("EndZoneName").ToString

					Return connection
				Else
					' A missing row and an error both give an unsaved instance with ID -1 and the
					' requested warehouse. Callers must test the ID, because Nothing is never
					' returned.
					Return New ZoneConnection(WarehouseID)
				End If

			Catch ex As Exception

				LogEx(ex, MethodBase.GetCurrentMethod)

				Return New ZoneConnection(WarehouseID)
			End Try
		End Using
	End Function

	''' <summary>
	''' Loads the specific connection from database
	''' </summary>
	''' <param name="BeginZoneID">ID of the begin zone</param>
	''' <param name="EndZoneID">ID of the end zone</param>
	Public Shared Function DBLoad(ByVal WarehouseID As Integer, ByVal BeginZoneID As Integer, ByVal EndZoneID As Integer) As ZoneConnection

		Using cmd As New SQLCommand

			Try

				cmd.CommandText = "
	SELECT		ISNULL(SKLAD_WMS_ZoneConnections.ID, -1)				ID, 
				ISNULL(SKLAD_WMS_ZoneConnections.WarehouseID, -1)		WarehouseID, 
				ISNULL(SKLAD_WMS_ZoneConnections.Name, '')				Name, 
				ISNULL(SKLAD_WMS_ZoneConnections.Description, '')		Description, 
				ISNULL(BeginZone.ID, -1)								BeginZoneID, 
				ISNULL(BeginZone.Name, '')								BeginZoneName, 
				ISNULL(EndZone.ID, -1)									EndZoneID, 
				ISNULL(EndZone.Name, '')								EndZoneName 
	FROM		SKLAD_WMS_ZoneConnections			WITH (NOLOCK) 
	LEFT JOIN	SKLAD_WMS_Zones		BeginZone		WITH (NOLOCK) ON BeginZone.ID = SKLAD_WMS_ZoneConnections.BeginZoneID 
	LEFT JOIN	SKLAD_WMS_Zones		EndZone			WITH (NOLOCK) ON EndZone.ID = SKLAD_WMS_ZoneConnections.EndZoneID 
	WHERE		SKLAD_WMS_ZoneConnections.BeginZoneID = " & cmd.AddParameter("@BeginZoneID", SqlDbType.Int, BeginZoneID) & " 
			AND	SKLAD_WMS_ZoneConnections.EndZoneID = " & cmd.AddParameter("@EndZoneID", SqlDbType.Int, EndZoneID) & " "

				' If several rows share the same begin and end zone, only the first one read is
				' used.
				If cmd.Read Then

					' connection
					Dim connection As New ZoneConnection(WarehouseID)
					connection.ID = cmd.Reader("ID").ToString.ToInt32
					connection.WarehouseID = cmd.Reader("WarehouseID").ToString.ToInt32
					connection.Name = cmd.Reader("Name").ToString
					connection.Description = cmd.Reader("Description").ToString
					connection.BeginZoneID = cmd.Reader("BeginZoneID").ToString.ToInt32
					connection.BeginZoneName = cmd.Reader("BeginZoneName").ToString
					connection.EndZoneID = cmd.Reader("EndZoneID").ToString.ToInt32
					connection.EndZoneName = cmd.Reader("EndZoneName").ToString

					Return connection
				Else
					' A missing link comes back with both zone IDs filled in and ID -1. DBStore
					' adds a row for such an object when no row has its ID.
					Return New ZoneConnection(WarehouseID, BeginZoneID, EndZoneID)
				End If

			Catch ex As Exception

				LogEx(ex, MethodBase.GetCurrentMethod)

				Return New ZoneConnection(WarehouseID, BeginZoneID, EndZoneID)
			End Try
		End Using
	End Function

	''' <summary>
	''' Checks if the connection exists in database
	''' </summary>
	''' <param name="ZoneConnectionID">ID to check</param>
	Public Shared Function DBExists(ByVal ZoneConnectionID As Integer) As Boolean

		Using cmd As New SQLCommand

			Try

				cmd.CommandText = " IF EXISTS( SELECT * FROM SKLAD_WMS_ZoneConnections WHERE ID = " & cmd.AddParameter("@ZoneConnectionID", SqlDbType.Int, ZoneConnectionID) & " ) SELECT 1 ELSE SELECT 0 "

				Return cmd.ScalarBoolean

			Catch ex As Exception

				LogEx(ex, MethodBase.GetCurrentMethod)
				' Errors are passed on, so DBStore does not take a failed check for a missing row.
				Throw
			End Try
		End Using
	End Function

#End Region

#Region "		Saving"

	''' <summary>
	''' Stores the connection to database
	''' </summary>
	''' <param name="ZoneConnection">Connection to store</param>
	Public Shared Function DBStore(ByRef ZoneConnection As ZoneConnection) As Integer

		' Returns the stored ID, or -1 when any step throws.
		Using cmd As New SQLCommand

			' An ID with no row, such as the default -1, first gets a new row from Table.AddRow,
			' and the new ID is written back into the ByRef argument so the caller's object
			' carries it. The UPDATE below then fills that row by ID, so the two steps must stay
			' in this order.
			Try

				' create new record in the database or update existing record
				If Not DBExists(ZoneConnection.ID) Then
					' add new record to the database
					ZoneConnection.ID = Table.AddRow("SKLAD_WMS_ZoneConnections")
				End If

				' script for the connection
				cmd.CommandText = "
	UPDATE		SKLAD_WMS_ZoneConnections 
	SET			WarehouseID =	" & cmd.AddParameter("@WarehouseID", SqlDbType.Int, ZoneConnection.WarehouseID) & ", 
				Name =			" & cmd.AddParameter("@Name", SqlDbType.NVarChar, ZoneConnection.Name) & ", 
				Description =	" & cmd.AddParameter("@Description", SqlDbType.NVarChar, ZoneConnection.Description) & ", 
				BeginZoneID =	" & cmd.AddParameter("@BeginZoneID", SqlDbType.Int, ZoneConnection.BeginZoneID) & ", 
				EndZoneID =		" & cmd.AddParameter("@EndZoneID", SqlDbType.Int, ZoneConnection.EndZoneID) & " 
	WHERE		ID = " & cmd.AddParameter("@ZoneConnectionID", SqlDbType.Int, ZoneConnection.ID) & " "

				cmd.ExecuteNonQuery()

				' The cache is reset only after the UPDATE ran without an exception; a failed save
				' leaves the cache as it was.
				ConfigurationUtils.ResetConfigurationCache(WarehouseWebService)

				Return ZoneConnection.ID

			Catch ex As Exception

				LogEx(ex, MethodBase.GetCurrentMethod)
				Return -1
			End Try
		End Using
	End Function

	''' <summary>
	''' Deletes the connection from database
	''' </summary>
	''' <param name="ZoneConnectionID">ID of connection to delete</param>
	Public Shared Function DBDelete(ByVal ZoneConnectionID As Integer) As Boolean

		Using cmd As New SQLCommand

			Try

				cmd.CommandText = " DELETE FROM SKLAD_WMS_ZoneConnections WHERE ID = " & cmd.AddParameter("@ZoneConnectionID", SqlDbType.Int, ZoneConnectionID) & " "

				cmd.ExecuteNonQuery()

				' The cache is reset and True is returned even when no row had this ID.
				ConfigurationUtils.ResetConfigurationCache(WarehouseWebService)

				Return True

			Catch ex As Exception

				LogEx(ex, MethodBase.GetCurrentMethod)
				Return False
			End Try
		End Using
	End Function

#End Region

End Class

End Namespace
