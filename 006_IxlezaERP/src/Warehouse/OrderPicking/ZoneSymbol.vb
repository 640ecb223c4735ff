' Stores where a zone's symbol sits on a warehouse diagram, kept as rows of
' SKLAD_WMS_DiagramSymbol keyed by symbol type and type ID. Loading first builds a default symbol
' for each zone at 100,100 with SymbolID -1, then overwrites the position and ID from any matching
' rows. Storing creates a row through Database.Table.AddRow when DBExists finds none, then updates
' that row by SymbolID. Deleting removes every row for a type and type ID.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Warehouse.OutboundPositions

Namespace Warehouse.OrderPicking

Public Class ZoneSymbol

    Public Property Zone As Zone = Nothing
    ''' <summary>
    ''' A value of -1 means no database row has been assigned yet.
    ''' </summary>
    Public Property SymbolID As Integer = -1
    Public Property SymbolTypeID As Integer = -1
    Public Property SymbolType As DiagramSymbolType = DiagramSymbolType.Zone
    Public Property LocationX As Integer = 0
    Public Property LocationY As Integer = 0
    Public Property ZOrder As Integer = 0

    Public Sub New(Zone As Zone, TypeID As Integer, Type As DiagramSymbolType)
        Me.Zone = Zone
        SymbolTypeID = TypeID
        SymbolType = Type

        SetBasicProperties()
    End Sub

    ''' <summary>
    ''' Every new symbol starts at 100,100 until DBLoad finds a stored row.
    ''' </summary>
    Private Sub SetBasicProperties()
        LocationX = 100
        LocationY = 100
    End Sub

    Public Shared Function DBLoad(Zone As Zone) As ZoneSymbol
        Dim lsSymbols As SortedList(Of Integer, ZoneSymbol) = DBLoad(New List(Of Zone)({Zone}))
        ' When nothing is returned, including after a load error, the zone gets an unsaved default
        ' symbol whose type ID is the zone's ID.
        Return If(lsSymbols.Count > 0, lsSymbols.First.Value, New ZoneSymbol(Zone, Zone.ID, DiagramSymbolType.Zone))
    End Function

    Public Shared Function DBLoad(Zones As List(Of Zone)) As SortedList(Of Integer, ZoneSymbol)
        Using Command As New SQLCommand()
            Try
                ' Returning early here means the query is never built with an empty "IN ()" list.
                If Zones.Count = 0 Then Return New SortedList(Of Integer, ZoneSymbol)

                Dim lsCustoms As New SortedList(Of Integer, ZoneSymbol)
                Dim lsZoneIDs As String = ""

                For Each Zone As Zone In Zones
                    ' A zone ID given twice makes SortedList.Add throw, so the catch below logs it
                    ' and the whole result is empty.
                    lsCustoms.Add(Zone.ID, New ZoneSymbol(Zone, Zone.ID, DiagramSymbolType.Zone))
                    ' Builds the IN list from integer IDs, for example zones 3 and 7 give "3,7".
                    lsZoneIDs += If(lsZoneIDs.Length > 0, ",", "") & Zone.ID
                Next

                Command.CommandText = $"
	SELECT		ID			SymbolID, 
				TypeID, 
				WarehouseID, 
				LocationX, 
				LocationY, 
				ZOrder 
	FROM		SKLAD_WMS_DiagramSymbol WITH (NOLOCK) 
	WHERE		TypeID IN ({lsZoneIDs}) 
			AND Type = {Command.AddParameter("@Type", SqlDbType.Int, DiagramSymbolType.Zone)} "
                Do While Command.Read
                    ' Rows are matched to zones by TypeID. Zones without a row keep their
                    ' defaults. If a zone has several rows, the last one read wins.
                    lsCustoms(Command.Reader("TypeID").ToString.ToInt32).SymbolID = Command.Reader("SymbolID").ToString.ToInt32
                    lsCustoms(Command.Reader("TypeID").ToString.ToInt32).LocationX = Command.Reader("LocationX").ToString.ToInt32
                    lsCustoms(Command.Reader("TypeID").ToString.ToInt32).LocationY = Command.Reader("LocationY").ToString.ToInt32
                    lsCustoms(Command.Reader("TypeID").ToString.ToInt32).ZOrder = Command.Reader("ZOrder").ToString.ToInt32
                Loop

                Return lsCustoms
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return New SortedList(Of Integer, ZoneSymbol)
            End Try
        End Using
    End Function

    Public Shared Function DBExists(TypeID As Integer, Type As DiagramSymbolType) As Boolean
        Using Command As New SQLCommand()
            Try
                Command.CommandText = $" 
	IF	EXISTS	(	SELECT		* 
					FROM		SKLAD_WMS_DiagramSymbol with (nolock)	
					WHERE		TypeID = {Command.AddParameter("@TypeID", SqlDbType.Int, TypeID)} 
							AND Type = {Command.AddParameter("@Type", SqlDbType.Int, Type)} 
				) 
		SELECT	1 
	ELSE 
		SELECT	0 "
                ' The query always returns exactly one value, 1 or 0. Errors are logged and
                ' passed on, so DBStore does not take a failed check for a missing row.
                Return Command.ScalarBoolean

            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Throw
            End Try
        End Using
    End Function

    Public Shared Function DBStore(Symbol As ZoneSymbol) As Integer
        Using Command As New SQLCommand()
            Try
                ' An existing row is never looked up here, so the UPDATE below only hits it if
                ' SymbolID already holds its ID, as DBLoad sets.
                If Not DBExists(Symbol.SymbolTypeID, Symbol.SymbolType) Then Symbol.SymbolID = CInt(Database.Table.AddRow("SKLAD_WMS_DiagramSymbol"))

                Command.CommandText = $"
	UPDATE		SKLAD_WMS_DiagramSymbol 
	SET			WarehouseID =	{Command.AddParameter("@WarehouseID", SqlDbType.Int, Symbol.Zone.WarehouseID)}, 
				Type =			{Command.AddParameter("@Type", SqlDbType.Int, Symbol.SymbolType)}, 
				TypeID =		{Command.AddParameter("@TypeID", SqlDbType.Int, Symbol.SymbolTypeID)}, 
				LocationX =		{Command.AddParameter("@LocationX", SqlDbType.Int, Symbol.LocationX)}, 
				LocationY =		{Command.AddParameter("@LocationY", SqlDbType.Int, Symbol.LocationY)}, 
				ZOrder =		{Command.AddParameter("@ZOrder", SqlDbType.Int, Symbol.ZOrder)} 
	WHERE		ID = {Command.AddParameter("@SymbolID", SqlDbType.Int, Symbol.SymbolID)} "
                Command.ExecuteNonQuery()

                Return Symbol.SymbolID

            Catch ex As Exception
                ' This also catches errors that DBExists rethrows, so any failure returns -1
                ' rather than a symbol ID.
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return -1
            End Try
        End Using
    End Function

    Public Shared Function DBDelete(TypeID As Integer, Type As DiagramSymbolType) As Boolean
        Using Command As New SQLCommand()
            Try
                Command.CommandText = $" DELETE FROM SKLAD_WMS_DiagramSymbol WHERE Type = {Command.AddParameter("@Type", SqlDbType.Int, Type)} AND TypeID = {Command.AddParameter("@TypeID", SqlDbType.Int, TypeID)} "
                Command.ExecuteNonQuery()

                ' Returns True even when no row matched.
                Return True

            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Using
    End Function

End Class
End Namespace
