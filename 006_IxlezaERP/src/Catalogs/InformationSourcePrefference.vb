' TecDoc equals System (0), and each Than member equals 1.
Namespace Catalogs
Public Enum InformationSourcePrefference As Integer

    [TecDoc] = 0
    [TecDocThanSystem] = 1
    [System] = 0
    [SystemThanTecdoc] = 1
    Combined = 10
End Enum
End Namespace
