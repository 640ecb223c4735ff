' Reads and writes stock figures for a product group, meaning the products whose ID_Parent is the
' group ID, within one warehouse or across all of them. Every read runs a single SQL query or
' scalar built from the arguments, and on failure it logs the exception and returns 0 or whatever
' was gathered so far. MJZustatek combines a stock sum with MJRezervace to give the available
' quantity. Minimum and Maximum read limits from a view and write them with an insert-or-update
' into SKLAD_Produkty_MinMax.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils

Namespace Catalogs.Products
	Public Class WhsCardGroup

		''' <summary> Přehled karet v rámci skupiny. (Např. při kompletaci produktu) </summary>
		''' <remarks>Dictionary key : ID Karty, MJSkladem</remarks>
		Public Shared ReadOnly Property PrehledKaret(ByVal IDSkupina As Integer, ByVal IDSklad As Integer, Optional ByVal CountWithReservations As Boolean = True) As SortedList(Of Integer, Double)
			Get
				' The list is keyed by card ID. If Add throws, for example on a repeated ID, the
				' catch returns the entries added before the failure.
				Dim rtnsl As New SortedList(Of Integer, Double)
				Using cmd As New SQLCommand
					Try
						' With CountWithReservations the reserved quantity is subtracted in SQL,
						' so a card with 5 in stock and 8 reserved yields -3. The MJ_FIFO > 0
						' filter applies to the raw column, so cards without stock are excluded
						' whatever their reservations.
						cmd.CommandText = "" & _
					 "SELECT		    SKLAD_Karty.ID , 				isnull(SKLAD_Karty.MJ_FIFO,0.00) " & If(CountWithReservations, " - isnull(SKLAD_Karty.MJ_Rezervace,0.00)", "") & " as MJ_FIFO  " & _
					 "FROM			SKLAD_Karty		with(nolock) 				" & _
					 "INNER JOIN 				SKLAD_Produkty	with(nolock) ON SKLAD_Karty.ID_Produkt = SKLAD_Produkty.ID " & _
					 "WHERE		    SKLAD_Produkty.ID_Parent=" & IDSkupina & " AND " & _
					 "               SKLAD_Produkty.ID_Level=2 And " & _
					 "				SKLAD_Karty.ID_Sklad=" & IDSklad & " And " & _
					 "				SKLAD_Karty.MJ_FIFO > 0.0 "
						Do While cmd.Read
							' Negative results from the subtraction are stored as 0, so the -3 in
							' the example becomes 0 and the card stays in the list.
							If cmd.Reader("MJ_FIFO").ToString.ToDouble >= 0 Then
								rtnsl.Add(cmd.Reader("ID").ToString.ToInt32(-1), cmd.Reader("MJ_FIFO").ToString.ToDouble)
							Else
								rtnsl.Add(cmd.Reader("ID").ToString.ToInt32, 0) '0 - toto jsou ty karty, u kterych se MJFIFO rovna 0
							End If
						Loop
						Return rtnsl
					Catch ex As Exception
						Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Return rtnsl
					End Try
				End Using
			End Get
		End Property

		''' <summary> Přehled rezervace v rámci produktové skupiny. (Např. při kompletaci produktu) </summary>
		Public Shared ReadOnly Property MJRezervace(ByVal IDSkupina As Integer) As Double
			Get
				' Uses the warehouse of the current session.
				Return MJRezervace(IDSkupina, Session.Info.IDSklad)
			End Get
		End Property

		''' <summary> Přehled rezervace v rámci produktové skupiny. (Např. při kompletaci produktu) </summary>
		Public Shared ReadOnly Property MJRezervace(ByVal IDSkupina As Integer, ByVal IDSklad As Integer) As Double
			Get
				Using cmd As New SQLClient.SQLCommand
					cmd.CommandTimeout = 10
					Try
						' The LEFT JOIN starts from the group's level-2 products, so a product
						' with no card in this warehouse adds NULL, which isnull turns into 0
						' before summing.
						cmd.CommandText = _
"
	SELECT		SUM(isnull(MJ_Rezervace,0)) as MJ_Rezervace 
	FROM		(SELECT ID,ID_Parent FROM SKLAD_Produkty with (nolock) WHERE ID_Parent=" & IDSkupina & "  And ID_Level=2)SKLAD_Produkty 
  LEFT JOIN	(SELECT ID_Produkt,ID_Sklad,MJ_Rezervace FROM SKLAD_Karty with (nolock) WHERE ID_Sklad=" & IDSklad & ") SKLAD_Karty  
               ON SKLAD_Karty.ID_Produkt=SKLAD_Produkty.ID 
 "

						Return cmd.ExecuteScalar(5).ToString.ToDouble
					Catch ex As Exception
						Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						' Any failure, including the 10-second timeout, is reported as zero
						' reservations.
						Return 0
					End Try
				End Using
			End Get
		End Property

		'' <summary> Přehled zůstatků v rámci produktové skupiny. (Např. při kompletaci produktu) </summary>
		Public Shared ReadOnly Property MJZustatek(ByVal IDSkupina As Integer, ByVal IDSklad As Integer, Optional ByVal VsechnySklady As Boolean = False) As ZustatekSkladoveKarty
			Get
				Dim rtn As New ZustatekSkladoveKarty
				Using cmd As New SQLClient.SQLCommand
					Try
						' For a single warehouse the sum is grouped by group and warehouse and
						' filtered in HAVING, giving one row. The all-warehouses branch groups by
						' group only. Neither query filters on MJ_FIFO, so negative card balances
						' reduce the total.
						If Not VsechnySklady Then
							cmd.CommandText = _
							"
SELECT			sum(MJ_FIFO) as MJ_FIFO 
FROM				SKLAD_Karty with (nolock) 
						INNER JOIN 
						SKLAD_Produkty with(nolock) ON SKLAD_Karty.ID_Produkt = SKLAD_Produkty.ID 
GROUP BY		SKLAD_Produkty.ID_Parent,SKLAD_Karty.ID_Sklad 
HAVING			SKLAD_Produkty.ID_Parent=" & IDSkupina & " And 
						SKLAD_Karty.ID_Sklad=" & IDSklad
						Else
							cmd.CommandText = _
							"
SELECT			sum(MJ_FIFO) as MJ_FIFO 
FROM				SKLAD_Karty with (nolock) 
						INNER JOIN 
						SKLAD_Produkty with(nolock) 
						ON SKLAD_Karty.ID_Produkt = SKLAD_Produkty.ID 
GROUP BY		SKLAD_Produkty.ID_Parent 
HAVING			SKLAD_Produkty.ID_Parent=" & IDSkupina
						End If
						rtn.MJSkladem = cmd.ScalarDouble
						' Reservations cover the same warehouses as the stock sum.
						If VsechnySklady Then
							' Only this query passes the group ID as a command parameter. It is
							' limited to level-2 products and wraps the SUM in isnull, so an empty
							' group gives 0.
							cmd.CommandText = "SELECT isnull(SUM(isnull(SKLAD_Karty.MJ_Rezervace,0)),0) FROM SKLAD_Karty with (nolock) INNER JOIN SKLAD_Produkty with (nolock) ON SKLAD_Karty.ID_Produkt = SKLAD_Produkty.ID WHERE SKLAD_Produkty.ID_Parent=" & cmd.AddParameter("IDSkupina", SqlDbType.Int, IDSkupina) & " And SKLAD_Produkty.ID_Level=2"
							rtn.MJRezervace = cmd.ScalarDouble
						Else
							' Delegates to the single-warehouse reservation sum above.
							rtn.MJRezervace = MJRezervace(IDSkupina, IDSklad)
						End If
						' For example, 12 in stock and 5 reserved leaves 7 available. The result
						' goes negative when reservations exceed stock.
						rtn.MJDispozice = rtn.MJSkladem - rtn.MJRezervace
					Catch ex As Exception
						Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						' All three figures are zeroed, even if the stock sum had already
						' succeeded before the failure.
						rtn.MJSkladem = 0
						rtn.MJRezervace = 0
						rtn.MJDispozice = 0
					End Try
				End Using
				Return rtn
			End Get
		End Property

		''' <summary>
		''' Reads MJ_Min for the group and warehouse from the seasonal view. It returns 0 when the
		''' query fails.
		''' </summary>
		Public Shared Property Minimum(ByVal IDSkupina As Integer, ByVal IDSklad As Integer) As Double
			Get
				Try
					Using cmd As New SQLClient.SQLCommand
						cmd.CommandText = "SELECT MJ_Min FROM v_SKLAD_MinMax_Group_Season with (nolock) " & _
																"WHERE ID_Sklad=" & IDSklad & " And ID_Skupina=" & IDSkupina & " "
						Return cmd.ScalarDouble
					End Using
				Catch ex As Exception
					Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Return 0
				End Try
			End Get
			Set(ByVal value As Double)
				Using cmd As New SQLClient.SQLCommand
					Try
						' XACT_ABORT rolls the whole transaction back on any runtime error. The
						' TABLOCKX, HOLDLOCK hint on the existence check holds an exclusive table
						' lock until COMMIT, so concurrent setters run one at a time and the
						' computed ID cannot be issued twice.
						cmd.CommandText = "SET XACT_ABORT ON; BEGIN TRAN; IF Not EXISTS (SELECT ID FROM SKLAD_Produkty_MinMax with (tablockx, holdlock) WHERE ID_Sklad=" & IDSklad & " And ID_Skupina=" & IDSkupina & ") " &
																			"BEGIN " &
																			"             INSERT INTO SKLAD_Produkty_MinMax (ID,ID_Skupina, ID_Sklad,MJ_Min,ModifiedDate,ModifiedIDUser) " &
																			"            SELECT      isnull((SELECT Max(ID) FROM SKLAD_Produkty_MinMax with (nolock)),0) +1 ," & IDSkupina & ", " & IDSklad & ", " & value.ToSQLFormat & ",GetDate()," & Session.Info.User.ID &
																			"  END " &
																			"ELSE " &
																			"  BEGIN " &
																			"     UPDATE		SKLAD_Produkty_MinMax " &
																			"SET				MJ_Min=" & value.ToSQLFormat & ", " &
																			"					ModifiedDate = (CASE WHEN MJ_Min <> " & value.ToSQLFormat & " THEN GetDate() ELSE ModifiedDate END) , " &
																			"					ModifiedIDUser = (CASE WHEN MJ_Min <> " & value.ToSQLFormat & " THEN " & Session.Info.User.ID & " ELSE ModifiedIDUser END) " &
																			"WHERE		ID_Sklad=" & IDSklad & " And ID_Skupina=" & IDSkupina &
																			" END; COMMIT TRAN; "
						cmd.ExecuteNonQuery()
					Catch ex As Exception
						' Errors are logged and rethrown to the caller.
						Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Throw
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' Mirrors Minimum, but works on the MJ_Max column.
		''' </summary>
		Public Shared Property Maximum(ByVal IDSkupina As Integer, ByVal IDSklad As Integer) As Double
			Get
				Try
					Using cmd As New SQLClient.SQLCommand
						cmd.CommandText = "SELECT MJ_Max FROM v_SKLAD_MinMax_Group_Season with (nolock) " & _
																"WHERE ID_Sklad=" & IDSklad & " And ID_Skupina=" & IDSkupina & " "
						Return cmd.ScalarDouble
					End Using
				Catch ex As Exception
					Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Return 0
				End Try
			End Get
			Set(ByVal value As Double)
				Using cmd As New SQLClient.SQLCommand
					Try
						' Same locked upsert as the Minimum setter, writing MJ_Max instead, with
						' the same max-plus-one ID rule and the same change-only audit fields.
						cmd.CommandText = "SET XACT_ABORT ON; BEGIN TRAN; IF Not EXISTS (SELECT ID FROM SKLAD_Produkty_MinMax with (tablockx, holdlock) WHERE ID_Sklad=" & IDSklad & " And ID_Skupina=" & IDSkupina & ") " & _
																			"BEGIN " & _
																			"             INSERT INTO SKLAD_Produkty_MinMax (ID,ID_Skupina, ID_Sklad,MJ_Max,ModifiedDate,ModifiedIDUser) " & _
																			"            SELECT      isnull((SELECT Max(ID) FROM SKLAD_Produkty_MinMax with (nolock)),0) +1 ," & IDSkupina & ", " & IDSklad & ", " & value.ToSQLFormat & ",GetDate()," & Session.Info.User.ID & _
																			"  END " & _
																			"ELSE " & _
																			"  BEGIN " & _
																			"     UPDATE		SKLAD_Produkty_MinMax " & _
																			"SET				MJ_Max=" & value.ToSQLFormat & ", " & _
																			"					ModifiedDate = (CASE WHEN MJ_Max <> " & value.ToSQLFormat & " THEN GetDate() ELSE ModifiedDate END) , " & _
																			"					ModifiedIDUser = (CASE WHEN MJ_Max <> " & value.ToSQLFormat & " THEN " & Session.Info.User.ID & " ELSE ModifiedIDUser END) " & _
																			"WHERE		ID_Sklad=" & IDSklad & " And ID_Skupina=" & IDSkupina & _
																			" END; COMMIT TRAN; "

						cmd.ExecuteNonQuery()
					Catch ex As Exception
						' The exception is logged but not rethrown, so a caller setting Maximum
						' gets no error, unlike a caller setting Minimum.
						Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

	End Class
End Namespace
