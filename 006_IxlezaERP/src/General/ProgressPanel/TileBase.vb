Imports Ixleza.ERP.Errors

Namespace General.ProgressPanel
	''' <summary>
	''' Holds cells keyed by Cell.Key. SortedCellKeys gives the display order of those keys, and
	''' FilteredOutKeys lists the cells that no filter accepted.
	''' </summary>
	Public MustInherit Class TileBase : Implements IDisposable

		''' <summary>neu</summary>
		Public Event TileUpdated(Tile As TileBase)

		''' <summary>neu</summary>
		Public Property Type As TileTypes = TileTypes._NA
		''' <summary>neu</summary>
		Public Property Configuration As TileConfiguration = Nothing
		''' <summary>neu</summary>
		Public Property Cells As New SortedList(Of String, CellBase)
		''' <summary>neu</summary>
		Public Property SortedCellKeys As New SortedList(Of String, String)
		''' <summary>Neu</summary>
		Public Property FilteredOutKeys As New List(Of String)

		Protected MustOverride Function ShouldContain(Cell As CellBase) As Boolean
		Protected MustOverride Function GetCellSortKey(Cell As CellBase, Filter As TileConfigurationFilterBase) As String

		''' <summary>neu</summary>
		Public Sub New(Configuration As TileConfiguration)
			Type = Configuration.Type
			Me.Configuration = Configuration
		End Sub

		''' <summary>neu</summary>
		Public Sub AddCell(Cell As CellBase)
			If ShouldContain(Cell) Then
				' A duplicate key is ignored, so the first cell added with that key is kept.
				If Not Cells.ContainsKey(Cell.Key) Then Cells.Add(Cell.Key, Cell)
			End If
		End Sub

		''' <summary>neu</summary>
		Public Sub UpdateItems(Items As List(Of CellItemBase))
			Try

				' Every item is offered to every cell, and each cell decides whether the item
				' concerns it.
				For Each Cell In Cells.Values
					For Each Item In Items
						Cell.UpdateItem(Item)
					Next
				Next

				' Sorting runs after the update because filters check IsEmpty, which updates can
				' change. On an exception the error is logged and no event is raised.
				SortCells()
				RaiseEvent TileUpdated(Me)
			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

		''' <summary>neu</summary>
		Public Sub Clear()
			' Removes the cells without disposing them.
			Cells.Clear()
			SortCells()
			RaiseEvent TileUpdated(Me)
		End Sub

		''' <summary>neu</summary>
		Public Sub SortCells()
			SortedCellKeys.Clear()
			FilteredOutKeys.Clear()

            Dim Scl As New List(Of SortedList(Of String, CellBase))
            For Each Filter As TileConfigurationFilterBase In Configuration.Filters
                Scl.Add(New SortedList(Of String, CellBase))
            Next

            For Each Cell As CellBase In Cells.Values
                Dim Added As Boolean = False
                Dim FilterID As Integer = 0
                ' The first filter that fits wins, so the order of the filters sets the priority.
                For Each Filter As TileConfigurationFilterBase In Configuration.Filters
                    If Filter.Fits(Cell) Then
                        ' Two cells with the same sort key in one filter group make Add throw, so
                        ' GetCellSortKey must give unique keys within a group.
                        Scl(FilterID).Add(GetCellSortKey(Cell, Filter), Cell)
                        Added = True
                        Exit For
                    End If
                    FilterID += 1
                Next
                If Not Added Then
                    FilteredOutKeys.Add(Cell.Key)
                End If
            Next

            For Idx As Integer = 0 To Scl.Count - 1
                For Each KVP As KeyValuePair(Of String, CellBase) In Scl(Idx)
                    ' The filter-index prefix keeps the groups in filter order ahead of the cell's
                    ' own key. For example, filter 2 with sort key "abc" becomes "000002_abc". The
                    ' stored value is the cell key.
                    SortedCellKeys.Add(Idx.ToString.PadLeft(6, "0"c) & "_" & KVP.Key, KVP.Value.Key)
                Next
            Next
		End Sub

		Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

		' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If

                ' The tile disposes its configuration and its cells, so neither may be shared with
                ' another tile.
                If Configuration IsNot Nothing Then Configuration.Dispose()
                If Cells IsNot Nothing Then
                    For Each Cell In Cells.Values
                        Cell.Dispose()
                    Next
                    Cells.Clear()
                End If
                Me.disposedValue = True
            End If
        End Sub

		' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
		Public Sub Dispose() Implements IDisposable.Dispose
			' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(disposing As Boolean) oben ein.
			Dispose(True)
			GC.SuppressFinalize(Me)
		End Sub
	End Class
End Namespace
