' Two primary document kinds valued 1 and 2, with Czech Description text on the enum and on each
' member.
Imports System.ComponentModel

Namespace Accounting
<Description("Primární doklady k účetnímu záznamu")>
Public Enum PrimaryDocumentKinds
    <Description("Přijatý/vydaný doklad")>
    Invoices = 1
    <Description("Příjemka/výdejka")>
    DeliveryNotes = 2
End Enum
End Namespace
