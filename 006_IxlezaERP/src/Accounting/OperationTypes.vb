' Three operation kinds valued 0 to 2, each with a Czech Description.
Imports System.ComponentModel

Namespace Accounting
Public Enum OperationTypes
    <Description("Běžná operace")>
    regular = 0

    <Description("Počáteční stav")>
    initial = 1

    <Description("Uzávěrka")>
    finalize = 2
End Enum
End Namespace
