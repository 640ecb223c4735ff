' Base for the tests that place a cell in a tile's filter group, carrying a sort type and whether
' empty cells may pass.
Namespace General.ProgressPanel
	Public MustInherit Class TileConfigurationFilterBase

		''' <summary>Neu</summary>
		Public Property SortType As BaseSortType = BaseSortType._NA
		''' <summary>neu</summary>
		Public Property ShowEmpty As Boolean = False

		''' <summary>neu</summary>
		Public Function Fits(Cell As CellBase) As Boolean
			' Empty cells are rejected before the subclass test unless ShowEmpty is set.
			If Cell.IsEmpty And Not ShowEmpty Then Return False
			Return FitsInternal(Cell)
		End Function

        Protected MustOverride Function FitsInternal(Cell As CellBase) As Boolean

		''' <summary>neu</summary>
		Public Sub New(SortType As BaseSortType, ShowEmpty As Boolean)
			Me.SortType = SortType
			Me.ShowEmpty = ShowEmpty
		End Sub


	End Class

End Namespace
