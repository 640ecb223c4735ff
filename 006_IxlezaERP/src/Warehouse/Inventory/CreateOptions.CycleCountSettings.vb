' Builds the set of warehouse positions to include in a cycle count and keeps it in step with the
' user's filter choices. Init fills AllPositions from the warehouse's regular positions, and Load
' must run after it to read which positions hold wrong group quantities; with no positions, Load
' does nothing. The selection then flows through three chained stages, each rebuilding its list
' from the previous one: not yet checked, wrong quantity, then manually chosen positions. Changing
' a filter flag or the manual selection re-runs the chain from the affected stage, and the last
' stage sets IsValid and ValidityText and raises DoRefresh for the owner.
Imports Ixleza.ERP.Warehouse.Locations
Imports Ixleza.ERP.Config.Global.Products.General
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Warehouse.Inventory

    Partial Public Class CreateOptions
        Public Class CycleCountSettings
            Public Event DoRefresh()
            ''' <summary>
            ''' Positions are keyed by ID and AllPositions is not cleared first, so a second Init on
            ''' the same instance throws on the first repeated ID.
            ''' </summary>
            Public Sub Init(WarehouseID As Integer, CurrentLocationLevel As WhsLocationLevel, CurrentLocationSystem As WhsLocationSystem)
                Using Acc As New SQLCommand
                    Try
                        Me.WarehouseID = WarehouseID
                        LocationLevel = CurrentLocationLevel
                        LocationSystem = CurrentLocationSystem
                        'Vychozi nastaveni
                        Dim listOfPositions = Position.GetListOfPositions(Me.WarehouseID, False, PositionType.Regular)
                        For Each positionInfo In listOfPositions
                            AllPositions.Add(positionInfo.ID, New StarterPosition(positionInfo.ID, positionInfo.Name))
                        Next
                    Catch ex As Exception
                        Throw ex
                    End Try
                End Using
            End Sub
            Public Sub Load()
                ' This return happens before the Try, so validity is left unchanged and DoRefresh
                ' is not raised.
                If AllPositions.Count = 0 Then Exit Sub
                NotSelectedPositions.Clear()
                SelectedPositions.Clear()
                Using comm As New SQLCommand
                    Try
                        ' Only group-level warehouses are handled: the dynamic system runs the
                        ' quantity query, and the extended system goes straight to the filter
                        ' chain with the positions as Init created them.
                        Select Case LocationLevel
                            Case WhsLocationLevel.OnGroup
                                Select Case LocationSystem
                                    Case WhsLocationSystem.Dynamic
                                        ' Returns every non-deleted position of the warehouse.
                                        ' WrongQuantityOnLocation is 1 when the position holds
                                        ' dynamic location records of a product group whose summed
                                        ' FIFO stock differs from the summed quantity on its
                                        ' dynamic locations, with a missing side counted as 0. For
                                        ' example, a group with 10 units in stock but 8 spread
                                        ' over locations flags every position holding that group.
                                        ' LastTimeChecked is always null here.
                                        comm.CommandText = $"	
	SELECT		SKLAD_CIS_Pozice.ID														ID, 
				v_LOCATIONS_PositionsWithPattern.Position								Name, 
				null																	LastTimeChecked, 
				CASE WHEN WrongQuantityPosition.ID_Pozice is null THEN 0 ELSE 1 END 	WrongQuantityOnLocation 
	FROM		SKLAD_CIS_Pozice					with (nolock) 
	LEFT JOIN	v_LOCATIONS_PositionsWithPattern	with (nolock)	on	v_LOCATIONS_PositionsWithPattern.ID = SKLAD_CIS_Pozice.ID 
	LEFT JOIN	(	SELECT		SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice 
					FROM		(	SELECT		Stock.ID 
									FROM		(	SELECT		SKLAD_Produkty.ID_Parent		ID, 
																Sum(SKLAD_Karty.MJ_FIFO)		Quantity  
													FROM		SKLAD_Karty		with (nolock)		 
													LEFT JOIN	SKLAD_Produkty	with (nolock)	ON	SKLAD_Produkty.ID = SKLAD_Karty.ID_Produkt  
													WHERE		SKLAD_Karty.ID_Sklad = {WarehouseID} 
													GROUP BY	SKLAD_Produkty.ID_Parent 
												) Stock  
									LEFT JOIN	(	SELECT		SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina	ProductGroupID, 
																Sum(SKLAD_Karty_Umisteni_Dynamicke.Qty)		Quantity 
													FROM		SKLAD_Karty_Umisteni_Dynamicke		with (nolock) 
													WHERE		SKLAD_Karty_Umisteni_Dynamicke.ID_Sklad = {WarehouseID} 
													GROUP BY	SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina 
												) Location on Location.ProductGroupID = Stock.ID 
									WHERE		isnull(Stock.Quantity, 0) <> isnull(Location.Quantity, 0) 
								) WrongQuantityProductGroup 
					LEFT JOIN	SKLAD_Karty_Umisteni_Dynamicke	with (nolock)	on	SKLAD_Karty_Umisteni_Dynamicke.ID_Skupina = WrongQuantityProductGroup.ID  
					GROUP BY	SKLAD_Karty_Umisteni_Dynamicke.ID_Pozice 
				) WrongQuantityPosition ON WrongQuantityPosition.ID_Pozice = SKLAD_CIS_Pozice.ID 
	WHERE		SKLAD_CIS_Pozice.ID_SKLAD = {WarehouseID}	 
          AND SKLAD_CIS_Pozice.Deleted = 0 "

                                        'Nacitani vsech moznych pozic
                                        Do While comm.Read
                                            ' Each returned ID must already be in AllPositions; a
                                            ' missing one throws, and the Catch below logs it.
                                            Dim pos = AllPositions(comm.Reader("ID").ToString.ToInt32(-1))
                                            ' A null maps to Date.MinValue, which the not-checked
                                            ' stage reads as never checked.
                                            pos.LastTimeChecked = If(comm.Reader("LastTimeChecked") Is DBNull.Value, Date.MinValue, comm.Reader("LastTimeChecked").ToString.ToDate)
                                            pos.WrongQuantityOnLocation = comm.Reader("WrongQuantityOnLocation").ToString.ToBoolean
                                            ' ReCountFromWrongQuantity rebuilds this list right
                                            ' after the loop; the check only keeps a repeated ID
                                            ' from making Add throw.
                                            If Not NotSelectedPositions.ContainsKey(pos.ID) Then NotSelectedPositions.Add(pos.ID, AllPositions(pos.ID))
                                        Loop
                                        ReCountFromNotCheckedOnly()
                                    Case WhsLocationSystem.Extended
                                        ReCountFromNotCheckedOnly()
                                    ' Exit Sub inside the Try still runs the Finally, so the owner
                                    ' is refreshed and shows the unsupported message.
                                    Case Else
                                        IsValid = False
                                        ValidityText = Culture.Translation.Translator.TranslateObject("Na tomto typu skladu není podporována dynamická inventura.")
                                        Exit Sub
                                End Select
                            Case Else
                                IsValid = False
                                ValidityText = Culture.Translation.Translator.TranslateObject("Na tomto typu skladu není podporována dynamická inventura.")
                                Exit Sub
                        End Select
                    Catch ex As Exception
                        ' Errors are logged, not rethrown, so a failed query leaves the earlier
                        ' validity and any partly built lists in place.
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                    Finally
                        ' On the dynamic path DoRefresh fires twice: once from
                        ' ReCountFromFilteredPositions and once here.
                        RaiseEvent DoRefresh()
                    End Try
                End Using
            End Sub
            ''' <summary>
            ''' Stage one: when OnlyNotChecked is on, it drops positions checked on or after
            ''' OnlyNotCheckedFrom, while never-checked positions always pass. For example, with the
            ''' cutoff at the start of a month, a position checked mid-month is dropped and one
            ''' checked the month before is kept.
            ''' </summary>
            Private Sub ReCountFromNotCheckedOnly()
                SelectedPositionIDsOnlyNotChecked.Clear()
                For Each starterPos In AllPositions.Values
                    If OnlyNotChecked AndAlso starterPos.LastTimeChecked <> Date.MinValue AndAlso starterPos.LastTimeChecked >= OnlyNotCheckedFrom Then Continue For
                    SelectedPositionIDsOnlyNotChecked.Add(starterPos.ID, starterPos)
                Next
                ReCountFromWrongQuantity()
            End Sub
            ''' <summary>
            ''' Stage two: when OnlyWithWrongQuantity is on, it keeps only flagged positions. It
            ''' also resets the manual selection by putting every survivor into NotSelectedPositions
            ''' and emptying SelectedPositions, so with OnlyFilteredPositions on, stage three then
            ''' yields nothing until positions are selected again.
            ''' </summary>
            Private Sub ReCountFromWrongQuantity()
                SelectedPositionIDsNotCheckedAndWithWrongQuantity.Clear()
                NotSelectedPositions.Clear()
                SelectedPositions.Clear()
                For Each starterPos In SelectedPositionIDsOnlyNotChecked.Values
                    If OnlyWithWrongQuantity AndAlso Not starterPos.WrongQuantityOnLocation Then Continue For
                    SelectedPositionIDsNotCheckedAndWithWrongQuantity.Add(starterPos.ID, starterPos)
                    NotSelectedPositions.Add(starterPos.ID, starterPos)
                Next
                ReCountFromFilteredPositions()
            End Sub
            ''' <summary>
            ''' Stage three: builds SelectedPositionIDs from the stage two output, limited to
            ''' manually selected positions when OnlyFilteredPositions is on. For example, if five
            ''' positions pass stage two and two were selected, this gives two IDs with the filter
            ''' on and five with it off; zero makes the options invalid.
            ''' </summary>
            Private Sub ReCountFromFilteredPositions()
                SelectedPositionIDs.Clear()
                For Each starterPos In SelectedPositionIDsNotCheckedAndWithWrongQuantity.Values
                    If OnlyFilteredPositions AndAlso Not SelectedPositions.ContainsKey(starterPos.ID) Then Continue For
                    SelectedPositionIDs.Add(starterPos.ID)
                Next
                If SelectedPositionIDs.Count > 0 Then
                    IsValid = True
                    ValidityText = ""
                Else
                    IsValid = False
                    ValidityText = Culture.Translation.Translator.TranslateObject("Nejsou vybrány žádné pozice pro kontrolu.")
                End If
                RaiseEvent DoRefresh()
            End Sub
            Public Property IsValid As Boolean = False
            Public Property ValidityText As String = ""
            Public Property WarehouseID As Integer = -1
            Public Property LocationLevel As WhsLocationLevel = WhsLocationLevel._NA
            Public Property LocationSystem As WhsLocationSystem = WhsLocationSystem._NA
            ''' <summary>
            ''' Master list keyed by position ID and filled by Init; every stage walks its values in
            ''' ID order.
            ''' </summary>
            Public Property AllPositions As New SortedList(Of Integer, StarterPosition)
            Public Property SelectedPositionIDsOnlyNotChecked As New SortedList(Of Integer, StarterPosition)
            Public Property SelectedPositionIDsNotCheckedAndWithWrongQuantity As New SortedList(Of Integer, StarterPosition)
            ''' <summary>
            ''' The final result of the chain, which CreateOptions hands out as this same list
            ''' instance.
            ''' </summary>
            Public Property SelectedPositionIDs As New List(Of Integer)
            Public Property NotSelectedPositions As New SortedList(Of Integer, StarterPosition)
            Public Property SelectedPositions As New SortedList(Of Integer, StarterPosition)
            Private Property _OnlyNotChecked As Boolean = False
            Public Property OnlyNotChecked As Boolean
                Get
                    Return _OnlyNotChecked
                End Get
                Set(value As Boolean)
                    ' Each flag setter returns early on an unchanged value, so assigning the same
                    ' value neither recounts nor raises DoRefresh.
                    If value = _OnlyNotChecked Then Exit Property
                    _OnlyNotChecked = value
                    ReCountFromNotCheckedOnly()
                End Set
            End Property
            ''' <summary>
            ''' Changing this does not trigger a recount; a new cutoff takes effect only the next
            ''' time stage one runs.
            ''' </summary>
            Public Property OnlyNotCheckedFrom As Date = Date.MinValue
            Public Property _OnlyWithWrongQuantity As Boolean = False
            Public Property OnlyWithWrongQuantity As Boolean
                Get
                    Return _OnlyWithWrongQuantity
                End Get
                Set(value As Boolean)
                    If value = _OnlyWithWrongQuantity Then Exit Property
                    _OnlyWithWrongQuantity = value
                    ReCountFromWrongQuantity()
                End Set
            End Property
            Public Property _OnlyFilteredPositions As Boolean = False
            Public Property OnlyFilteredPositions As Boolean
                Get
                    Return _OnlyFilteredPositions
                End Get
                Set(value As Boolean)
                    If value = _OnlyFilteredPositions Then Exit Property
                    _OnlyFilteredPositions = value
                    ReCountFromFilteredPositions()
                End Set
            End Property
            ''' <summary>
            ''' Moves positions into the manual selection. An ID already in SelectedPositions makes
            ''' SortedList.Add throw, while removing an ID that is absent from NotSelectedPositions
            ''' is ignored.
            ''' </summary>
            Public Sub SelectPositions(Positions As List(Of StarterPosition))
                For Each starterPos In Positions
                    SelectedPositions.Add(starterPos.ID, starterPos)
                    NotSelectedPositions.Remove(starterPos.ID)
                Next
                ReCountFromFilteredPositions()
            End Sub
            ''' <summary>
            ''' The reverse of SelectPositions: an ID already in NotSelectedPositions makes Add
            ''' throw.
            ''' </summary>
            Public Sub UnSelectPositions(Positions As List(Of StarterPosition))
                For Each starterPos In Positions
                    NotSelectedPositions.Add(starterPos.ID, starterPos)
                    SelectedPositions.Remove(starterPos.ID)
                Next
                ReCountFromFilteredPositions()
            End Sub
        End Class
    End Class

End Namespace
