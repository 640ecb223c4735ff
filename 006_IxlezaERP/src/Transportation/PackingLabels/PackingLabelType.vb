' Label kind, with Czech captions: package is 0 and the default, crate is 1.
Imports System.ComponentModel

Namespace Transportation.PackingLabels
    Public Enum PackingLabelType
        <Description("Balík")>
        Package = 0
        <Description("Přepravka")>
        Crate = 1
    End Enum
End Namespace
