' Supplies the order-picking tiles for the progress panel: three tile classes that each accept one
' kind of cell and build its sort key, and three filter classes that decide which of those cells
' are shown. Each filter first requires the matching TileTypes value, then tests at most one
' optional criterion: the first one set, in a fixed order. Each tile orders its cells either by
' padded name plus key or by key alone. Every override logs its own exceptions and answers False,
' or the bare key, instead.
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.General.ProgressPanel

Namespace Warehouse.OrderPicking.ProgressPanel

    ''' <summary>
    ''' Filters customer cells. The four optional criteria are not combined, because FitsInternal
    ''' returns on the first one that is set, in the order TransportID, IsInterBranch, CustomerID,
    ''' CustomerBranchID.
    ''' </summary>
    Public Class TileConfigurationFilterCustomer : Inherits TileConfigurationFilterBase
        Public Property TransportID As Integer? = Nothing
        Public Property IsInterBranch As Boolean? = Nothing
        Public Property CustomerID As Integer? = Nothing
        Public Property CustomerBranchID As Integer? = Nothing

        Public Sub New(SortType As BaseSortType, ShowEmpty As Boolean,
                       TransportID As Integer?, IsInterBranch As Boolean?, CustomerID As Integer?, CustomerBranchID As Integer?)
            MyBase.New(SortType, ShowEmpty)

            Me.TransportID = TransportID
            Me.IsInterBranch = IsInterBranch
            Me.CustomerID = CustomerID
            Me.CustomerBranchID = CustomerBranchID
        End Sub

        Protected Overrides Function FitsInternal(Cell As CellBase) As Boolean
            Try
                ' The TileType check comes before the narrowing assignment to CellCustomer, so a
                ' cell of another kind is rejected instead of failing the cast.
                If Cell.TileType = TileTypes.Customer Then
                    Dim nodeCell As CellCustomer = Cell

                    ' Example: with TransportID 3 and CustomerID 7 both set, a cell with transport
                    ' 3 and customer 9 passes, since CustomerID is never compared.
                    If TransportID IsNot Nothing Then
                        Return TransportID = nodeCell.TransportID
                    ElseIf IsInterBranch IsNot Nothing Then
                        Return IsInterBranch = nodeCell.IsInteBranch
                    ElseIf CustomerID IsNot Nothing Then
                        Return CustomerID = nodeCell.CustomerID
                    ElseIf CustomerBranchID IsNot Nothing Then
                        Return CustomerBranchID = nodeCell.CustomerBranchID
                    Else
                        ' With no criterion set, every customer cell fits.
                        Return True
                    End If
                Else
                    Return False
                End If
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                ' Any exception while comparing counts as no match, so the cell is left out.
                Return False
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Accepts transport cells: all of them when TransportID is Nothing, otherwise only those with
    ''' an equal TransportID.
    ''' </summary>
    Public Class TileConfigurationFilterTransport : Inherits TileConfigurationFilterBase
        Public Property TransportID As Integer? = Nothing

        Public Sub New(SortType As BaseSortType, ShowEmpty As Boolean,
                       TransportID As Integer?)
            MyBase.New(SortType, ShowEmpty)

            Me.TransportID = TransportID
        End Sub

        Protected Overrides Function FitsInternal(Cell As CellBase) As Boolean
            Try
                If Cell.TileType = TileTypes.Transport Then
                    Dim nodeCell As CellTransport = Cell

                    If TransportID IsNot Nothing Then
                        Return TransportID = nodeCell.TransportID
                    Else
                        Return True
                    End If
                Else
                    Return False
                End If
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Filters zone cells by the first criterion that is set, in the order ZoneID, WhereFrom,
    ''' WhereTo; a later criterion is ignored whenever an earlier one is set.
    ''' </summary>
    Public Class TileConfigurationFilterZone : Inherits TileConfigurationFilterBase
        Public Property ZoneID As Integer? = Nothing
        Public Property WhereFrom As ZoneWhereFrom? = Nothing
        Public Property WhereTo As ZoneWhereTo? = Nothing

        Public Sub New(SortType As BaseSortType, ShowEmpty As Boolean,
                       ZoneID As Integer?, WhereFrom As ZoneWhereFrom?, WhereTo As ZoneWhereTo?)
            MyBase.New(SortType, ShowEmpty)

            Me.ZoneID = ZoneID
            Me.WhereFrom = WhereFrom
            Me.WhereTo = WhereTo
        End Sub

        Protected Overrides Function FitsInternal(Cell As CellBase) As Boolean
            Try
                If Cell.TileType = TileTypes.Zone Then
                    Dim nodeCell As CellZone = Cell

                    If ZoneID IsNot Nothing Then
                        Return ZoneID = nodeCell.ZoneID
                    ElseIf WhereFrom IsNot Nothing Then
                        Return WhereFrom = nodeCell.WhereFrom
                    ElseIf WhereTo IsNot Nothing Then
                        Return WhereTo = nodeCell.WhereTo
                    Else
                        Return True
                    End If
                Else
                    Return False
                End If
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Holds only customer cells and sorts them by name when the filter asks for name or time
    ''' order.
    ''' </summary>
    Public Class TileCustomer : Inherits TileBase

        Public Sub New(Configuration As TileConfiguration)
            MyBase.New(Configuration)
        End Sub

        Protected Overrides Function ShouldContain(Cell As CellBase) As Boolean
            Try
                Return Cell.TileType = TileTypes.Customer
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The name is right-padded with spaces to 50 characters before the key is appended, so
        ''' when these strings are compared the name decides first and the key only breaks ties.
        ''' Name Alfa with key 12 gives Alfa, then 46 spaces, then 12. A name longer than 50
        ''' characters is not cut, so its key starts later than in the other strings.
        ''' </summary>
        Protected Overrides Function GetCellSortKey(Cell As CellBase, Filter As TileConfigurationFilterBase) As String
            Try
                Select Case Filter.SortType
                    Case BaseSortType.ByName
                        Return Cell.Name.PadRight(50, " ") + Cell.Key
                    ' ByTime returns the same key as ByName, so both orders are identical for
                    ' customer tiles.
                    Case BaseSortType.ByTime
                        Return Cell.Name.PadRight(50, " ") + Cell.Key
                    Case Else
                        ' Any other sort type orders by the key alone.
                        Return Cell.Key
                End Select
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                ' If building the key throws, for example on a Nothing name, the bare key is used
                ' so the cell still gets a sort position.
                Return Cell.Key
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Same sorting rules as TileCustomer, applied to transport cells.
    ''' </summary>
    Public Class TileTransport : Inherits TileBase
        Public Sub New(Configuration As TileConfiguration)
            MyBase.New(Configuration)
        End Sub

        Protected Overrides Function ShouldContain(Cell As CellBase) As Boolean
            Try
                Return Cell.TileType = TileTypes.Transport
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        Protected Overrides Function GetCellSortKey(Cell As CellBase, Filter As TileConfigurationFilterBase) As String
            Try
                Select Case Filter.SortType
                    Case BaseSortType.ByName
                        Return Cell.Name.PadRight(50, " ") + Cell.Key
                    Case BaseSortType.ByTime
                        Return Cell.Name.PadRight(50, " ") + Cell.Key
                    Case Else
                        Return Cell.Key
                End Select
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return Cell.Key
            End Try
        End Function
    End Class

    Public Class TileZone : Inherits TileBase
        Public Sub New(Configuration As TileConfiguration)
            MyBase.New(Configuration)
        End Sub

        Protected Overrides Function ShouldContain(Cell As CellBase) As Boolean
            Try
                Return Cell.TileType = TileTypes.Zone
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        Protected Overrides Function GetCellSortKey(Cell As CellBase, Filter As TileConfigurationFilterBase) As String
            Try
                Select Case Filter.SortType
                    Case BaseSortType.ByName
                        Return Cell.Name.PadRight(50, " ") + Cell.Key
                    ' Unlike the other tiles, the zone tile has no ByTime case, so ByTime falls
                    ' through to Case Else and zones are ordered by key only.
                    Case Else
                        Return Cell.Key
                End Select
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return Cell.Key
            End Try
        End Function
    End Class

End Namespace
