' Describes one tile of the progress panel: its grid position and size, its cell grid dimensions,
' the fill direction, the spacing between cells, and the ordered filter list that
' TileBase.SortCells walks to group cells. The index properties map a cell's running position to a
' column and a row. The geometry properties turn a column or row into a pixel offset inside a
' control of given size. The column and row from GetColumnIndex and GetRowIndex are the inputs
' that CellLeft and CellTop take.
Namespace General.ProgressPanel
	Public Class TileConfiguration : Implements IDisposable
		''' <summary>neu</summary>
		Public Property Type As TileTypes = TileTypes._NA
		''' <summary>neu</summary>
		Public Property Name As String = ""
		''' <summary>neu</summary>
		Public Property XIndex As Integer = 0
		''' <summary>neu</summary>
		Public Property YIndex As Integer = 0
		''' <summary>neu</summary>
		Public Property XSize As Integer = 0
		''' <summary>neu</summary>
		Public Property YSize As Integer = 0
		''' <summary>neu</summary>
		Public Property NumberOfColumns As Integer = 1
		''' <summary>neu</summary>
		Public Property NumberOfRows As Integer = 1

		''' <summary>neu</summary>
		Public ReadOnly Property MaxNumberOfColumns As Integer = 5

		''' <summary>neu</summary>
		Public ReadOnly Property MaxNumberOfRows As Integer = 30

		''' <summary>neu</summary>
		Public Property FillingWayTypeID As FillingWayTypes = FillingWayTypes.ByColumns
		''' <summary>neu</summary>
		Public Property ColumnSpaceSize As Integer = 8
		''' <summary>neu</summary>
		Public Property RowSpaceSize As Integer = 4

		''' <summary>neu</summary>
		Public Property Filters As New List(Of TileConfigurationFilterBase)

		''' <summary>neu</summary>
		Public Sub New(Type As TileTypes, XIndex As Integer, YIndex As Integer, XSize As Integer, YSize As Integer, NumberOfColumns As Integer, NumberOfRows As Integer, FillingWayTypeID As FillingWayTypes, Filters As List(Of TileConfigurationFilterBase))
			Me.Type = Type
			Me.XIndex = XIndex
			Me.YIndex = YIndex
			Me.XSize = XSize
			Me.YSize = YSize
			Me.NumberOfColumns = NumberOfColumns
			Me.NumberOfRows = NumberOfRows
			Me.FillingWayTypeID = FillingWayTypeID
			' The caller's list is stored, not copied, so Dispose clearing it also empties that
			' list.
			Me.Filters = Filters
		End Sub

		''' <summary>neu</summary>
		Default Public ReadOnly Property GetColumnIndex(NumberOfColumns As Integer, NumberOfRows As Integer, Index As Integer) As Integer
			Get
				' The arguments, not the properties of the same names, are used here; non-positive
				' counts become 1 so the division and Mod below never divide by zero.
				If NumberOfColumns <= 0 Then NumberOfColumns = 1
				If NumberOfRows <= 0 Then NumberOfRows = 1

				Select Case FillingWayTypeID
					Case FillingWayTypes.ByColumns
						' Fills down each column first: with 3 rows, index 7 gives column Floor(7
						' / 3) = 2 and row 7 Mod 3 = 1.
						Return Math.Floor(Index / NumberOfRows)
					Case FillingWayTypes.ByRows
						Return Index Mod NumberOfColumns
				End Select

				' Any other fill type puts every cell in column 0, and GetRowIndex likewise puts
				' it in row 0.
				Return 0
			End Get
		End Property

		''' <summary>neu</summary>
		Public ReadOnly Property GetRowIndex(NumberOfColumns As Integer, NumberOfRows As Integer, Index As Integer) As Integer
			Get
				If NumberOfColumns <= 0 Then NumberOfColumns = 1
				If NumberOfRows <= 0 Then NumberOfRows = 1

				Select Case FillingWayTypeID
					Case FillingWayTypes.ByColumns
						Return Index Mod NumberOfRows
					Case FillingWayTypes.ByRows
						Return Math.Floor(Index / NumberOfColumns)
				End Select

				Return 0
			End Get
		End Property

		Public ReadOnly Property CellWidth(ControlWidth As Integer, NumberOfColumns As Integer) As Integer
			Get
				' The width left after the gaps between columns is shared equally: 100 wide, 3
				' columns and a gap of 8 give (100 - 16) / 3 = 28. The count is not clamped here.
				Return (ControlWidth - ((NumberOfColumns - 1) * ColumnSpaceSize)) / NumberOfColumns
			End Get
		End Property

		Public ReadOnly Property CellHeight(ControlHeight As Integer, NumberOfRows As Integer) As Integer
			Get
				Return (ControlHeight - ((NumberOfRows - 1) * RowSpaceSize)) / NumberOfRows
			End Get
		End Property

		Public ReadOnly Property CellLeft(ControlWidth As Integer, ColumnIndex As Integer, NumberOfColumns As Integer) As Integer
			Get
				' Each earlier column adds one cell width plus one gap, so column 2 in the example
				' starts at 2 * (28 + 8) = 72.
				Return ColumnIndex * (CellWidth(ControlWidth, NumberOfColumns) + ColumnSpaceSize)
			End Get
		End Property

		Public ReadOnly Property CellTop(ControlHeight As Integer, RowIndex As Integer, NumberOfRows As Integer) As Integer
			Get
				Return RowIndex * (CellHeight(ControlHeight, NumberOfRows) + RowSpaceSize)
			End Get
		End Property

		Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

		' IDisposable
		Protected Overridable Sub Dispose(disposing As Boolean)
			If Not Me.disposedValue Then
				If disposing Then
				End If

				If Filters IsNot Nothing Then Filters.Clear()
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
