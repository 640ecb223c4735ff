' Computes and writes preset changes for the protocol items of an inventory, per product group,
' with queries and writes done in batches of 50. Run stores the inventory ID, the map of product
' group IDs to protocol item IDs and the preset settings, then starts the asynchronous Process.
' Process first gathers changes from Preset.CountInformationsToChange for each batch of groups. It
' then passes the gathered changes to Preset.ApplyPresetChanges, again 50 at a time.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Processing


Namespace Warehouse.Inventory.Processes

	''' <summary>
	''' Obsahuje proces pro zapsání změn budoucího stavu protokolu pro danou skupinu zboží z konvertoru
	''' </summary>
	Public Class PresetChangesProcess
		Inherits Processing.ProcessAsyncEx


		Public Sub New()
			MyBase.New(True, "Zápis změn k položkám protokolu", False, PerformanceImpact.mid)
		End Sub


		Private InventoryID As Integer = -1
		''' <summary>
		''' Keys are product group IDs and values are the paired protocol item IDs. Being a
		''' SortedList, it is enumerated in ascending group ID order.
		''' </summary>
		Private ProductGroupIDsWithItemID As New SortedList(Of Integer, Integer)
		Public Property ChangeType As PresetChangeType = PresetChangeType.None
		Private PresetNote As String = Nothing
		Private PresetSupplierID As Integer? = Nothing

		''' <summary>
		''' Both properties build new lists in ascending key order, so ProductGroupIDs(i) pairs with
		''' ProtocolItemIDs(i).
		''' </summary>
		Public ReadOnly Property ProductGroupIDs As List(Of Integer)
			Get
				Return ProductGroupIDsWithItemID.Keys.ToList()
			End Get
		End Property
		Public ReadOnly Property ProtocolItemIDs As List(Of Integer)
			Get
				Return ProductGroupIDsWithItemID.Values.ToList()
			End Get
		End Property


		Public Sub Run(ByVal InventoryID As Integer, ByVal ProductGroupIDsWithItemID As SortedList(Of Integer, Integer), ByVal ChangeType As PresetChangeType, ByVal PresetNote As String, ByVal PresetSupplierID As Integer?)
			Me.InventoryID = InventoryID
			Me.ProductGroupIDsWithItemID = ProductGroupIDsWithItemID
			Me.ChangeType = ChangeType
			Me.PresetNote = PresetNote
			Me.PresetSupplierID = PresetSupplierID

			Me.RunAsync()
		End Sub

		Protected Overrides Sub Process()
			Dim InfoIndex As Integer
			Dim Index As Integer

			Try
				' The total for both stages is the number of groups passed to Run.
				ReportProgress(2, 0, "Výpočet informací k položkám protokolu", ProductGroupIDsWithItemID.Count, 0, "")

				Dim ProductGroupIDs As New SortedList(Of Integer, Integer)

				Dim PresetChanges As New SortedList(Of Integer, PresetChange)
				Dim AggregatePresetChanges As New SortedList(Of Integer, PresetChange)
				Dim AllPresetChanges As New List(Of PresetChange)

				' Group IDs zpracovávám po dávkách, protože načítání pro každou group ID samostatně je pomalé
				Index = 0

				' Groups accumulate until 50 are collected. For example, 120 groups give queries
				' of 50 and 50 inside the loop, and the last 20 are queried after it.
				For Each Info As KeyValuePair(Of Integer, Integer) In ProductGroupIDsWithItemID

					ProductGroupIDs.Add(Info.Key, Info.Value)
					Index += 1

					If ProductGroupIDs.Count = 50 Then
						PresetChanges = Preset.CountInformationsToChange(InventoryID, ProductGroupIDs, Me.ChangeType, Me.PresetNote, Me.PresetSupplierID)

						For Each Info2 As KeyValuePair(Of Integer, PresetChange) In PresetChanges
							' When several batches return the same key, the change from the first
							' batch is kept and later ones are dropped.
							If (AggregatePresetChanges.ContainsKey(Info2.Key) = False) Then
								AggregatePresetChanges.Add(Info2.Key, Info2.Value)
							End If
						Next

						ReportProgress(2, 1, "Výpočet informací k položkám protokolu", ProductGroupIDsWithItemID.Count, Index, "")
						ProductGroupIDs.Clear()
					End If
				Next

				' Provedu přepočítání i posledních skupin, které nejsou plně naplněny
				' Nesmím kontrolovat velikost group IDs, protože to nemusí být přesně 50; navíc pokud hodnota 0, vždy by se spustil dotaz
				If ProductGroupIDs.Count > 0 Then
					PresetChanges = Preset.CountInformationsToChange(InventoryID, ProductGroupIDs, Me.ChangeType, Me.PresetNote, Me.PresetSupplierID)

					For Each Info2 As KeyValuePair(Of Integer, PresetChange) In PresetChanges
						If AggregatePresetChanges.ContainsKey(Info2.Key) = False Then
							AggregatePresetChanges.Add(Info2.Key, Info2.Value)
						End If
					Next

					ReportProgress(2, 1, "Výpočet informací k položkám protokolu", ProductGroupIDsWithItemID.Count, Index, "")
					ProductGroupIDs.Clear()
				End If


				' Zapíšu změny k položkám protokolu po dávkách
				InfoIndex = 0

				For Each Info As KeyValuePair(Of Integer, PresetChange) In AggregatePresetChanges
					AllPresetChanges.Add(Info.Value)

					InfoIndex += 1

					' Changes are written in key order of the aggregate list.
					If AllPresetChanges.Count = 50 Then
						Preset.ApplyPresetChanges(AllPresetChanges)

						ReportProgress(2, 1, "Zápis změn k položkám protokolu", ProductGroupIDsWithItemID.Count, InfoIndex, "")
						' A new list is created instead of calling Clear, so the list just handed
						' to ApplyPresetChanges is not altered afterwards.
						AllPresetChanges = New List(Of PresetChange)
					End If
				Next

				' Writes the remainder. For example, 73 changes are written as 50 and then 23.
				If AllPresetChanges.Count > 0 Then
					Preset.ApplyPresetChanges(AllPresetChanges)
					ReportProgress(2, 1, "Zápis změn k položkám protokolu", ProductGroupIDsWithItemID.Count, InfoIndex, "")
				End If

				ReportProgress(2, 2, "Hotovo", 0, 0, "")

			Catch ex As Exception
				' Errors are logged and not rethrown. Batches already applied before the failure
				' stay applied.
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

	End Class

End Namespace
