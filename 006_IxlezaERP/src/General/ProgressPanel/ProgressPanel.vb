' Declares enums for a tile panel: fill direction, sort choices per tile kind, tile kind and a
' three-step progress status. BaseSortType alone names 0 (as _NA), so only its default value is a
' named member.
Imports Ixleza.ERP.Core

Namespace General.ProgressPanel

    Public Enum FillingWayTypes

        ByColumns = 1
        ByRows = 2

    End Enum

    Public Enum CustomerSortType

        ByName = 1

    End Enum

    Public Enum SourceSystemBranchSortType

        ByName = 1

    End Enum

    Public Enum BaseSortType

        _NA = 0
        ByName = 1
        ByTime = 2

    End Enum

    Public Enum TileTypes

        _NA = -1

        Zone = 1
        Transport = 2
        Customer = 3

    End Enum

    Public Enum ProgressStatusTypes

        NotStarted = 1
        InProgress = 2
        Done = 3

    End Enum

End Namespace
