' Declares sort choices for transport tiles, by name or time, and zone tiles, by name.
Namespace General.ProgressPanel

    Public Enum TransportSortType

        ByName = 1
        ByTime = 2

    End Enum

    Public Enum ZoneSortType

        ByName = 1

    End Enum

End Namespace
