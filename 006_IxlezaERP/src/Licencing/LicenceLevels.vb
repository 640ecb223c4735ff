Imports Ixleza.ERP.Core

Namespace Licencing

    ''' <summary>
    ''' Levels are spaced, not consecutive (1, 2, 5, 101, 5000). _independent is -1, and 0 matches
    ''' no level.
    ''' </summary>
    Public Enum LicenceLevels

        _independent = -1

        Lite = 1
        Evoin = 2
        Enterprise = 5
        WebManager = 101
        InternalUse = 5000

    End Enum

End Namespace
