' Selects the active EDI version; after _NA = -1 the implicit count gives V1 = 0, V2 = 1 and V3 =
' 2.
Namespace Partners.Suppliers.EDI

    Public Enum E_ActiveEDIVersion
        _NA = -1
        V1
        V2
        V3
    End Enum
End Namespace
