' Two enums. One names where accounting data comes from: documents, warehouse or payments, valued
' 1 to 3. The other names the parent scope groups, whose first six members match AccountingScopes
' members by name and by value.
Imports System.ComponentModel

Namespace Accounting
<Description("Zdroje dat pro účetnictví")>
Public Enum AccountingScopeSources
    <Description("Pochází z dokladů")>
    documents = 1
    <Description("Pochází se skladových dokladů")>
    warehouse = 2
    <Description("Pochází z úhrad")>
    payments = 3
End Enum
<Description("Nadřazené okruhy účetních operací")>
Public Enum AccountingScopeGroups
    Debts = 1
    Receivables = 2
    Warehouse_Income = 3
    Warehouse_Outcome = 4
    <Description("Banka")>
    Treasure = 5
    <Description("Pokladna")>
    Bank = 6
    AdvancePayments = 7
    <Description("Převodové účty")>
    TransferAccounts = 8
End Enum
End Namespace
