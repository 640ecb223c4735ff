' Sort text choice with Czech captions; after _NA = -1 the implicit count gives PositionPattern =
' 0 and FullPosition = 1.
Imports System.ComponentModel

Namespace Warehouse.Locations
    Public Enum LocationTextTypeForSort
        <Description("Nenastaveno")> _NA = -1
        <Description("Dle složeného tvaru pozice")> PositionPattern
        <Description("Dle kompletní pozice")> FullPosition
    End Enum
End Namespace
