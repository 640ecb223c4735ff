' Automatically links inventory items to warehouse positions by parsing the free position text of
' each item. Run stores the inventory and the parsing options in fields and then starts the
' asynchronous run. The Process override reads those fields later, so they must be set before
' RunAsync. Process first loads the position texts of the warehouse into a lookup. It then walks
' the inventory items, cleans and splits each text, looks up every token and stores the found
' positions through a ConvertorMatch.
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.TypeExtensions
Imports Ixleza.ERP.Processing
Imports Ixleza.ElvaLia.SQLClient


Namespace Warehouse.Inventory.Processes

	''' <summary>
	''' Obsahuje proces pro automatické přiřazení pozic pro inventuru
	''' </summary>
	''' <remarks></remarks>
	Public Class MatchingAutoMatchPositionsProcess
		Inherits Processing.ProcessAsyncEx

		Public Sub New()
			MyBase.New(True, Translator.TranslateObject("Automatické párování pozic v inventuře"), True, Processing.PerformanceImpact.mid)
		End Sub

#Region "Run Functions"
		''' <summary>
		''' Vnitřní proměnná pro předání dat do procesu
		''' </summary>
		''' <remarks></remarks>
		Private Inventory As DynamicInventory = Nothing

		''' <summary>
		''' Vnitřní proměnná pro předání dat do procesu
		''' </summary>
		''' <remarks></remarks>
		Private IgnoredCharacters As String = ""

		''' <summary>
		''' Vnitřní proměnná pro předání dat do procesu
		''' </summary>
		''' <remarks></remarks>
		Private Separator As String = ""

		''' <summary>
		''' Vnitřní proměnná pro předání dat do procesu
		''' </summary>
		''' <remarks></remarks>
		Private OnlyIfAllPositionsFromTextMatches As Boolean = False

		''' <summary>
		''' Spustí proces
		''' </summary>
		''' <remarks></remarks>
		Public Sub Run(ByVal Inventory As DynamicInventory, ByVal IgnoredCharacters As String, ByVal Separator As String, ByVal OnlyIfAllPositionsFromTextMatches As Boolean)
			' Process reads these fields during the asynchronous run, so they are assigned before
			' RunAsync is called. A second Run on the same instance overwrites them.
			Me.Inventory = Inventory
			Me.IgnoredCharacters = IgnoredCharacters
			Me.Separator = Separator
			Me.OnlyIfAllPositionsFromTextMatches = OnlyIfAllPositionsFromTextMatches

			Me.RunAsync()
		End Sub
#End Region

#Region "Process"
		''' <summary>
		''' Provádí proces
		''' </summary>
		''' <remarks></remarks>
		Protected Overrides Sub Process()
			Try
				Using SQLCommand = New SQLCommand()
					Try
						ReportProgress(2, 0, "Vyčítání pozic", 1, 0, "")

						' Načteme text pozic ve skladu
						Dim SortedLocations As New SortedList(Of String, Integer)

						' Maps each position text in the inventory's warehouse to its ID. The same
						' command object is reused below with a new CommandText for each query.
						SQLCommand.CommandText = " " & vbNewLine &
												 vbTab & "SELECT" & vbTab & vbTab & "v_LOCATIONS_PositionsWithPattern.ID, " & vbNewLine &
												 vbTab & vbTab & vbTab & vbTab & "v_LOCATIONS_PositionsWithPattern.Position " & vbNewLine &
												 vbTab & "FROM" & vbTab & vbTab & "SKLAD_CIS_Pozice" & vbTab & vbTab & vbTab & vbTab & vbTab & "with (nolock) " & vbNewLine &
												 vbTab & "LEFT JOIN" & vbTab & "v_LOCATIONS_PositionsWithPattern" & vbTab & "with (nolock)" & vbTab & "ON" & vbTab & "v_LOCATIONS_PositionsWithPattern.ID = SKLAD_CIS_Pozice.ID " & vbNewLine &
												 vbTab & "WHERE" & vbTab & vbTab & "SKLAD_CIS_Pozice.ID_Sklad = " & Me.Inventory.WarehouseID & " "

						While SQLCommand.Read()
							' When two positions share the same text, the first row read keeps the
							' key and later IDs are ignored, so a text always resolves to one ID.
							If SortedLocations.ContainsKey(SQLCommand.Reader("Position").ToString()) = False Then
								SortedLocations.Add(SQLCommand.Reader("Position").ToString(), SQLCommand.Reader("ID").ToString().ToInt32)
							End If
						End While

						' Načteme posloupnost znaků které budeme ignorovat
						Dim IgnoredCharactersArray As Char() = Me.IgnoredCharacters.ToCharArray()
						Dim PositionWithoutIgnoredChars As String = ""
						Dim FinalText As List(Of String) = Nothing

						' Seznamy pozic položky se shodou a bez shody ve skladu
						Dim AllItemPositionsWithMatches As New SortedList(Of Integer, String)
						Dim AllItemPositionsWithoutMatches As New List(Of String)

						' Načteme počet položek inventury
						SQLCommand.CommandText = "SELECT COUNT(*) FROM (" & Me.Inventory.Convertor_GetSQLSelectItems(True).SelectionPart & ") DTBL "
						' The count is used only as the progress total for the item loop that
						' follows.
						Dim ItemCount As Integer = SQLCommand.ScalarInt32(0)
						Dim ItemIndex As Integer = 0

						SQLCommand.CommandText = Me.Inventory.Convertor_GetSQLSelectItems(True).SelectionPart
						While SQLCommand.Read()
							' Vymažeme staré hodnoty čísla pozic a nepřiřazených pozic
							AllItemPositionsWithMatches.Clear()
							' Both lists belong to one item and are cleared at the top of each
							' iteration, so matches never carry over from the previous item.
							AllItemPositionsWithoutMatches.Clear()

							' Načteme string
							PositionWithoutIgnoredChars = SQLCommand.Reader("PositionText").ToString().Trim()
							ReportProgress(2, 1, "Párování pozic", ItemCount, ItemIndex, PositionWithoutIgnoredChars)

							' Nahrazuji ignorované znaky
							For IgnoredCharsIndex As Integer = 0 To IgnoredCharactersArray.Length - 1
								' Each ignored character is removed everywhere in the text before
								' splitting. For example, with ignored characters " -" the text
								' "A-1, B 2" becomes "A1,B2".
								PositionWithoutIgnoredChars = PositionWithoutIgnoredChars.Replace(IgnoredCharactersArray(IgnoredCharsIndex), "")
							Next

							' Rozřežu na slova
							FinalText = PositionWithoutIgnoredChars.NxSplit(Me.Separator, StringSplitOptions.RemoveEmptyEntries).ToList()

							For Each Position As String In FinalText
								' A token is looked up as a whole key against the warehouse texts.
								' A token that differs by any character that was not ignored
								' therefore counts as unmatched.
								If SortedLocations.ContainsKey(Position) Then
									Dim Pos As New DynamicInventory.ConvertorPosition(SortedLocations(Position), Position)

									' Keying by position ID means a position named twice in the
									' text is stored only once.
									If AllItemPositionsWithMatches.ContainsKey(Pos.ID) = False Then
										AllItemPositionsWithMatches.Add(Pos.ID, Pos.Text)
									End If
								Else
									AllItemPositionsWithoutMatches.Add(Position)
								End If
							Next

							If AllItemPositionsWithMatches.Count > 0 Then
								' With the flag off, a single match is enough. With it on, the
								' item is skipped unless every token matched. For example, tokens
								' A1 (known) and Z9 (unknown) store A1 only when the flag is off.
								If OnlyIfAllPositionsFromTextMatches = False Or (OnlyIfAllPositionsFromTextMatches And AllItemPositionsWithoutMatches.Count = 0) Then
									Dim Convertor As DynamicInventory.ConvertorMatch = New DynamicInventory.ConvertorMatch(Me.Inventory.ID, ConvertorItemInsertType.AutoMatch)
									' The convertor item is built from the current reader row,
									' with -1 passed as the ToInt32 fallback for the item ID and
									' PositionID.
									Convertor.Item = New DynamicInventory.ConvertorItem(SQLCommand.Reader("ID").ToString.ToInt32(-1), Me.Inventory.ID, SQLCommand.Reader("PositionID").ToString.ToInt32(-1), SQLCommand.Reader("PositionText").ToString)

									For Each Position As KeyValuePair(Of Integer, String) In AllItemPositionsWithMatches
										Convertor.PositionsToMatch.Add(New DynamicInventory.ConvertorPosition(Position.Key, Position.Value))
									Next

									' Each item's matches are written immediately, so if a later
									' item fails, the matches already stored for earlier items
									' remain.
									Convertor.StoreMatches()
								End If
							Else
								ReportProgress(2, 1, "Párování pozic", ItemCount, ItemIndex, PositionWithoutIgnoredChars)
							End If

							ReportProgress(2, 1, "Párování pozic", ItemCount, ItemIndex, PositionWithoutIgnoredChars)
							ItemIndex = ItemIndex + 1
						End While

					Catch ex As Exception
						' Any failure is logged and swallowed, ending the run without rethrowing.
						' The outer handler covers errors from creating or disposing the command.
						Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using

			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try

		End Sub
#End Region

	End Class


End Namespace
