Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient

Namespace Warehouse.Locations.MinimumsAtSectors

	''' <summary>
	''' Представляет перемещение в позиции из сектора / до мин. количество данного товара
	''' </summary>
	Public Class Move

		''' <summary>
		''' Идентификатор
		''' </summary>
		Public Property ID As Integer

		''' <summary>
		''' Идентификатор сектора, который хранит указанный товар
		''' </summary>
		Public Property WarehouseID As Integer

		''' <summary>
		''' Уникальный индентификатор сессии
		''' </summary>
		Public Property SessionGUID As String

		''' <summary>
		''' Дата и время вставки
		''' </summary>
		Public Property InsertedDate As Date

		''' <summary>
		''' Идентификатор пользователя, который инициировал перемещение
		''' </summary>
		Public Property InsertedUserID As Integer

		''' <summary>
		''' Наименование пользователя, который инициировал перемещение
		''' </summary>
		Public Property InsertedUserName As String

		''' <summary>
		''' Серийный номер терминала, на котором инициировалось перемещение
		''' </summary>
		Public Property InsertedTerminalSN As String

		''' <summary>
		''' Тип назначения
		''' </summary>
		Public Property TargetType As MinimumsAtSectorsTargetTypes

		''' <summary>
		''' Тип назначения (текстовое значение)
		''' </summary>
		Public Property TargetTypeText As String

		''' <summary>
		''' Идентификатор назначения
		''' </summary>
		Public Property TargetID As Integer

		''' <summary>
		''' Идентификатор товарной позиции
		''' </summary>
		Public Property CatalogItemID As Integer

		''' <summary>
		''' Количество товара в перемещении
		''' </summary>
		Public Property Quantity As Integer

		''' <summary>
		''' Идентификатор позиции, из которой взят товар
		''' </summary>
		Public Property PositionFromID As Integer

		''' <summary>
		''' Дата и время фактического перемещения
		''' </summary>
		Public Property PickedDate As Date

		''' <summary>
		''' Идентификатор пользователя, который фактически взял товар
		''' </summary>
		Public Property PickedUserID As Integer

		''' <summary>
		''' Наименование пользователя, который фактически взял товар
		''' </summary>
		Public Property PickedUserName As String

		''' <summary>
		''' Серийный номер терминала, на котором фактически взят товар
		''' </summary>
		Public Property PickedTerminalSN As String

		''' <summary>
		''' Идентификатор пользователя, который фактически отнесет товар в позицию назначения
		''' </summary>
		Public Property CommittingUserID As Integer

		''' <summary>
		''' Наименование пользователя, который фактически отнесет товар в позицию назначения
		''' </summary>
		Public Property CommittingUserName As String

		''' <summary>
		''' Дата и время отнесения
		''' </summary>
		Public Property CommittedDate As Date

		''' <summary>
		''' Идентификатор позиции, в которую поставили товар
		''' </summary>
		Public Property CommittedPositionID As Integer

		''' <summary>
		''' Серийный номер терминала, на котором отнесен товар
		''' </summary>
		Public Property CommittedTerminalSN As String

		''' <summary>
		''' Состояние перемещения товара
		''' </summary>
		Public Property MoveStatus As MinimumsAtSectorsMoveStates

		''' <summary>
		''' Состояние перемещения товара (текстовое значение)
		''' </summary>
		Public Property MoveStatusText As String

		''' <summary>
		''' Инициализирует оперделенное перемещение
		''' </summary>
		Public Sub New(ByVal ID As Integer)
			' Every field is reset to a sentinel first: -1 for IDs, empty strings, Date.MinValue
			' and quantity 0. A move that FillInternal finds no row for keeps these values, apart
			' from ID.
			Me.ID = -1
			Me.WarehouseID = -1
			Me.SessionGUID = ""
			Me.InsertedDate = Date.MinValue
			Me.InsertedUserID = -1
			Me.InsertedUserName = ""
			Me.InsertedTerminalSN = ""
			Me.TargetType = MinimumsAtSectorsTargetTypes.Sector
			Me.TargetTypeText = ""
			Me.TargetID = -1
			Me.CatalogItemID = -1
			Me.Quantity = 0
			Me.PositionFromID = -1
			Me.PickedDate = Date.MinValue
			Me.PickedUserID = -1
			Me.PickedUserName = ""
			Me.PickedTerminalSN = ""
			Me.CommittingUserID = -1
			Me.CommittingUserName = ""
			Me.CommittedDate = Date.MinValue
			Me.CommittedPositionID = -1
			Me.CommittedTerminalSN = ""
			Me.MoveStatus = MinimumsAtSectorsMoveStates.Holt
			Me.MoveStatusText = ""

			' ID is assigned last, after the reset, and is the only value taken from the caller.
			Me.ID = ID
		End Sub

		''' <summary>
		''' Возвращает список ID перемещений
		''' </summary>
		Public Shared Function GetMoveIDsBySessionGUID(ByVal SessionGUID As String) As List(Of Integer)

			Try
				Using SQLCommand As New SQLCommand

					SQLCommand.CommandText = "
	SELECT		ID 
	FROM		SKLAD_Produkty_MinMaxOnPositions_Moves		with (nolock) 
	WHERE		SessionGUID = " & SQLCommand.AddParameter("SessionGUID", SqlDbType.NVarChar, SessionGUID) & " "

					' with (nolock) lets this read see rows other sessions have not yet committed.
					Return SQLCommand.ExecuteList
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try

			' Errors are logged and yield an empty list, so callers see the same result for a
			' failure and for a session with no moves.
			Return New List(Of Integer)

		End Function

		''' <summary>
		''' Возвращает список перемещений, которые пользователь должен принести
		''' </summary>
		Public Shared Function GetMoveIDsByUserToCommit(ByVal CommittingUserID As String) As List(Of Integer)

			Try
				Using SQLCommand As New SQLCommand

					SQLCommand.CommandText = "
	SELECT		ID 
	FROM		SKLAD_Produkty_MinMaxOnPositions_Moves		with (nolock) 
	WHERE		CommittingUserID = " & SQLCommand.AddParameter("CommittingUserID", SqlDbType.NVarChar, CommittingUserID) & " 
			AND	CommittedDate IS NULL 
			AND	Quantity > 0 "

					Return SQLCommand.ExecuteList
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try

			' As above, a failed query and a user with nothing to deliver both give an empty list.
			Return New List(Of Integer)
		End Function


		''' <summary>
		''' Возвращает указанное перемещение
		''' </summary>
		Public Shared Function Load(ByVal ID As Integer)
			' Always exactly one element, so First does not fail on an empty list. If the ID has
			' no row, the returned move carries only defaults.
			Return Load(New List(Of Integer)({ID})).First
		End Function

		''' <summary>
		''' Возвращает указанные перемещения
		''' </summary>
		Public Shared Function Load(ByVal IDs As List(Of Integer)) As List(Of Move)
			Load = New List(Of Move)

			For Each ID As Integer In IDs
				Load.Add(New Move(ID))
			Next

			' Load returns moves in the order of IDs, including duplicates. FillInternal then
			' fills them in place and does not reorder them.
			FillInternal(Load)
		End Function

		''' <summary>
		''' Заполняет сведения о перемещениях
		''' </summary>
		Private Shared Sub FillInternal(ByRef Moves As List(Of Move))
			Try
				' Keyed by move ID so each result row finds its object. A duplicate ID in Moves
				' makes Add throw, and the exception is logged and passed on to the caller.
				Dim MovesList As New SortedList(Of Integer, Move)
				For Each Move As Move In Moves : MovesList.Add(Move.ID, Move) : Next

				Dim MovesIDs As New List(Of Integer)
				For Each Move As Move In Moves : MovesIDs.Add(Move.ID) : Next

				' Status is derived at read time, not stored. CommittedDate is tested first, so a
				' delivered move reads 3 whatever PickedDate holds. A picked, undelivered move
				' reads 2, and anything else reads 0.
				Dim MoveStatusSQL As String = " 
	CASE	WHEN SKLAD_Produkty_MinMaxOnPositions_Moves.CommittedDate IS NOT NULL	THEN " & MinimumsAtSectorsMoveStates.Committed & "  
			WHEN SKLAD_Produkty_MinMaxOnPositions_Moves.PickedDate IS NOT NULL		THEN " & MinimumsAtSectorsMoveStates.Picked & "  
			ELSE " & MinimumsAtSectorsMoveStates.Holt & "  
	END  "

				Using SQLCommand As New SQLCommand

					Dim Query As New Query

					Query.Append("	SELECT		SKLAD_Produkty_MinMaxOnPositions_Moves.ID										ID, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.WarehouseID								WarehouseID, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.SessionGUID								SessionGUID, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.InsertedDate								InsertedDate, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.InsertedUserID							InsertedUserID, ")
					' LEFT JOIN with isnull means a move whose user ID is -1 or has no match in
					' v_UZIVATELE_Jmeno still loads, with an empty name.
					Query.Append("				isnull(InsertedUser.Uzivatel, '')												InsertedUserName, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.InsertedTerminalSN						InsertedTerminalSN, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.TargetType								TargetType, ")
					Query.AppendEnum(Of MinimumsAtSectorsTargetTypes)("TargetType", "TargetTypeText").Comma()
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.TargetID									TargetID, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.CatalogItemID							CatalogItemID, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.Quantity									Quantity, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.PositionFromID							PositionFromID, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.PickedDate								PickedDate, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.PickedUserID								PickedUserID, ")
					Query.Append("				isnull(PickedUser.Uzivatel, '')													PickedUserName, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.PickedTerminalSN							PickedTerminalSN, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.CommittingUserID							CommittingUserID, ")
					Query.Append("				isnull(CommittingUser.Uzivatel, '')												CommittingUserName, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.CommittedDate							CommittedDate, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.CommittedPositionID						CommittedPositionID, ")
					Query.Append("				SKLAD_Produkty_MinMaxOnPositions_Moves.CommittedTerminalSN						CommittedTerminalSN, ")
					Query.Append("				" & MoveStatusSQL & "																MoveStatus, ")
					' The same CASE expression feeds the text column, so MoveStatusText always
					' matches the computed MoveStatus and not a stored value.
					Query.AppendEnum(Of MinimumsAtSectorsMoveStates)(MoveStatusSQL, "MoveStatusText")
					Query.Append("	FROM		SKLAD_Produkty_MinMaxOnPositions_Moves				with (nolock) ")
					Query.Append("	LEFT JOIN	v_UZIVATELE_Jmeno		InsertedUser	with (nolock)	ON	InsertedUser.ID = SKLAD_Produkty_MinMaxOnPositions_Moves.InsertedUserID ")
					Query.Append("	LEFT JOIN	v_UZIVATELE_Jmeno		PickedUser		with (nolock)	ON	PickedUser.ID = SKLAD_Produkty_MinMaxOnPositions_Moves.PickedUserID ")
					Query.Append("	LEFT JOIN	v_UZIVATELE_Jmeno		CommittingUser	with (nolock)	ON	CommittingUser.ID = SKLAD_Produkty_MinMaxOnPositions_Moves.CommittingUserID ")
					' The filter uses exactly the IDs in MovesList, so the Item lookup below
					' always finds its key. An ID with no row leaves that move with its
					' constructor defaults.
					Query.Append("	WHERE		SKLAD_Produkty_MinMaxOnPositions_Moves.ID IN (SELECT ID FROM " & SQLCommand.Bulk.Add1ColumnTable("IDs", "ID", MovesIDs) & ") ")

					SQLCommand.CommandText = Query.Text

					Dim Move As Move

					While SQLCommand.Read
						Move = MovesList.Item(SQLCommand.ReadInt32("ID"))

						Move.WarehouseID = SQLCommand.ReadInt32("WarehouseID")
						Move.SessionGUID = SQLCommand.ReadString("SessionGUID")
						Move.InsertedDate = SQLCommand.ReadDateTime("InsertedDate", Nothing)
						Move.InsertedUserID = SQLCommand.ReadInt32("InsertedUserID")
						Move.InsertedUserName = SQLCommand.ReadString("InsertedUserName")
						Move.InsertedTerminalSN = SQLCommand.ReadString("InsertedTerminalSN")
						Move.TargetType = SQLCommand.ReadInt32("TargetType")
						Move.TargetTypeText = SQLCommand.ReadString("TargetTypeText")
						Move.TargetID = SQLCommand.ReadInt32("TargetID")
						Move.CatalogItemID = SQLCommand.ReadInt32("CatalogItemID")
						Move.Quantity = SQLCommand.ReadInt32("Quantity")
						Move.PositionFromID = SQLCommand.ReadInt32("PositionFromID")
						Move.PickedDate = SQLCommand.ReadDateTime("PickedDate", Nothing)
						Move.PickedUserID = SQLCommand.ReadInt32("PickedUserID")
						Move.PickedUserName = SQLCommand.ReadString("PickedUserName")
						Move.PickedTerminalSN = SQLCommand.ReadString("PickedTerminalSN")
						Move.CommittingUserID = SQLCommand.ReadInt32("CommittingUserID")
						Move.CommittingUserName = SQLCommand.ReadString("CommittingUserName")
						Move.CommittedDate = SQLCommand.ReadDateTime("CommittedDate", Nothing)
						Move.CommittedPositionID = SQLCommand.ReadInt32("CommittedPositionID")
						Move.CommittedTerminalSN = SQLCommand.ReadString("CommittedTerminalSN")
						Move.MoveStatus = SQLCommand.ReadInt32("MoveStatus")
						Move.MoveStatusText = SQLCommand.ReadString("MoveStatusText")

					End While

				End Using

			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
				Throw
			End Try

		End Sub

		''' <summary>
		''' Создает удержание размещения из под минимального запаса на секторе
		''' </summary>
		'''<remarks>Возвращает ID перемещения при успехе, иначе - вернет -1</remarks>
		Public Shared Function Hold(ByVal SessionGUID As String, ByVal WarehouseID As Integer, ByVal TargetType As MinimumsAtSectorsTargetTypes, ByVal TargetID As Integer, ByVal TargetName As String, ByVal CatalogItemID As Integer, ByVal Quantity As Integer) As Integer
			Dim MoveID As Integer = -1

			Try
				Using SQLCommand As New SQLCommand

					'Сначала добавляем строку, получаем ее ID, а только потом наполняем значениями
					MoveID = Table.AddRow("SKLAD_Produkty_MinMaxOnPositions_Moves")

					'Непосредственно устанавливаем значения
					SQLCommand.CommandText = "
	UPDATE	SKLAD_Produkty_MinMaxOnPositions_Moves 
	SET		WarehouseID = " & SQLCommand.AddParameter("WarehouseID", SqlDbType.Int, WarehouseID) & ", 
			SessionGUID = " & SQLCommand.AddParameter("SessionGUID", SqlDbType.NVarChar, SessionGUID) & ", 
			InsertedDate = GETDATE(), 
			InsertedUserID = " & SQLCommand.AddParameter("InsertedUserID", SqlDbType.Int, Session.Info.User.ID) & ", 
			InsertedTerminalSN = " & SQLCommand.AddParameter("InsertedTerminalSN", SqlDbType.NVarChar, Session.Info.Machine.MachineName) & ", 
			TargetType = " & SQLCommand.AddParameter("TargetType", SqlDbType.Int, TargetType) & ", 
			TargetID = " & SQLCommand.AddParameter("TargetID", SqlDbType.Int, TargetID) & ", 
			SectorTo = " & SQLCommand.AddParameter("SectorTo", SqlDbType.NVarChar, TargetName) & ", 
			CatalogItemID = " & SQLCommand.AddParameter("CatalogItemID", SqlDbType.Int, CatalogItemID) & ", 
			Quantity = " & SQLCommand.AddParameter("Quantity", SqlDbType.Int, Quantity) & " 
	WHERE	ID = " & SQLCommand.AddParameter("ID", SqlDbType.Int, MoveID)

					SQLCommand.ExecuteNonQuery()

					Return MoveID
				End Using

			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())

				' Removes the half-initialised row when the UPDATE fails. If AddRow itself threw,
				' MoveID is still -1 and nothing is deleted.
				If MoveID > 0 Then
					Table.DeleteRow("SKLAD_Produkty_MinMaxOnPositions_Moves", MoveID)
				End If
			End Try

			' Reached only when an exception was logged, so -1 always means the hold was not
			' recorded.
			Return -1
		End Function


		''' <summary>
		''' Отменяет перемещение - удаление заказанного количества
		''' </summary>
		Public Shared Sub Unhold(ByVal MoveID As Integer, ByVal UserID As Integer, ByVal TerminalSN As String)
			' The order matters: UpdatePicked first writes quantity 0, source -1 and committing
			' user -1, then UpdateCommitted overwrites the committing user with UserID and sets
			' CommittedDate. A cancelled move therefore reads as status 3 with quantity 0, and
			' GetMoveIDsByUserToCommit no longer returns it.
			UpdatePicked(MoveID, -1, UserID, TerminalSN, 0, -1)
			UpdateCommitted(MoveID, -1, UserID, TerminalSN)
		End Sub

		''' <summary>
		''' Обновляет взятие перемещения
		''' </summary>
		Public Shared Sub UpdatePicked(ByVal MoveID As Integer, ByVal SourcePositionID As Integer, ByVal UserID As Integer, ByVal TerminalSN As String, ByVal Quantity As Integer, ByVal CommittingUserID As Integer)
			Try
				Using SQLCommand As New SQLCommand

					SQLCommand.CommandText = "
	UPDATE	SKLAD_Produkty_MinMaxOnPositions_Moves 
	SET		PositionFromID = " & SQLCommand.AddParameter("PositionFromID", SqlDbType.Int, SourcePositionID) & ", 
			Quantity = " & SQLCommand.AddParameter("Quantity", SqlDbType.Int, Quantity) & ", 
			PickedDate = GETDATE(), 
			PickedUserID = " & SQLCommand.AddParameter("PickedUserID", SqlDbType.Int, UserID) & ", 
			PickedTerminalSN = " & SQLCommand.AddParameter("PickedTerminalSN", SqlDbType.NVarChar, TerminalSN) & ", 
			CommittingUserID = " & SQLCommand.AddParameter("CommittingUserID", SqlDbType.Int, CommittingUserID) & " 
	WHERE	ID = " & SQLCommand.AddParameter("ID", SqlDbType.Int, MoveID)

					SQLCommand.ExecuteNonQuery()

				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
				Throw
			End Try
		End Sub

		''' <summary>
		''' Обновляет деолжение перемещения
		''' </summary>
		Public Shared Sub UpdateCommitted(ByVal MoveID As Integer, ByVal TargetPositionID As Integer, ByVal UserID As Integer, ByVal TerminalSN As String)
			Try
				Using SQLCommand As New SQLCommand

					SQLCommand.CommandText = "
	UPDATE	SKLAD_Produkty_MinMaxOnPositions_Moves 
	SET		CommittedPositionID = " & SQLCommand.AddParameter("CommittedPositionID", SqlDbType.Int, TargetPositionID) & ", 
			CommittedDate = GETDATE(), 
			CommittingUserID = " & SQLCommand.AddParameter("CommittingUserID", SqlDbType.Int, UserID) & ", 
			CommittedTerminalSN = " & SQLCommand.AddParameter("CommittedTerminalSN", SqlDbType.NVarChar, TerminalSN) & " 
	WHERE	ID = " & SQLCommand.AddParameter("ID", SqlDbType.Int, MoveID)

					SQLCommand.ExecuteNonQuery()

				End Using

			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
				Throw
			End Try
		End Sub
	End Class
End Namespace
