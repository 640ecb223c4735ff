' Series kind codes: c_NakladovyList = 1 and c_CarovyKod = 2.
Namespace Transportation.PackingLabels
    Public Enum c_Typ_Rady
        c_NakladovyList = 1
        c_CarovyKod = 2
    End Enum
End Namespace
