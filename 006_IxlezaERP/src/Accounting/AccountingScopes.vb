' Numbers the scopes of accounting operations and attaches Czech display text to the enum and to
' the debt and receivable members through Description attributes. The top-level scopes use one
' digit: Debts 1, Receivables 2, Warehouse_Income 3, Warehouse_Outcome 4, Treasure 5, Bank 6 and
' OtherPayment 7. Most sub-scopes put that digit in front of a second digit, as in
' Receivables_Goods = 21.
Imports System.ComponentModel

Namespace Accounting
<Description("Okruhy účetních operací")>
Public Enum AccountingScopes
    <Description("Závazky")>
    Debts = 1
    <Description("Pohledávky za zboží")>
    Debts_Goods = 11
    <Description("Pohledávky za služby")>
    Debts_Services = 12
    ''' <summary>
    ''' Debts_Overhead is 33, so integer division by ten gives 3, a warehouse scope, not Debts.
    ''' Debts_Property at 55 and the BonusItem members at 101 and 201 also break the two-digit
    ''' pattern.
    ''' </summary>
    <Description("Pohledávky - spotřeba ")>
    Debts_Overhead = 33
    <Description("Pohledávky sleva")>
    Debts_Discount = 14
    <Description("Pohledávky za majetek")>
    Debts_Property = 55
    <Description("Pohledávky zaokrouhlení")>
    Debts_Rounding = 16
    <Description("Cenina")>
    Debts_Valuable = 17
    <Description("Zálohová platba")>
    Debts_AdvancePayment = 18
    <Description("Korekce ceny")>
    Debts_PriceCorrection = 19
    <Description("Bonusová položka")>
    Debts_BonusItem = 101

    <Description("Pohledávky")>
    Receivables = 2
    <Description("Pohledávky za zboží")>
    Receivables_Goods = 21
    <Description("Pohledávky za služby")>
    Receivables_Services = 22
    <Description("Pohledávky - spotřeba ")>
    Receivables_Overhead = 23
    <Description("Pohledávky sleva")>
    Receivables_Discount = 24
    <Description("Pohledávky za majetek")>
    Receivables_Property = 25
    <Description("Pohledávky zaokrouhlení")>
    Receivables_Rounding = 26
    <Description("Cenina")>
    Receivables_Valuable = 27
    <Description("Zálohová platba")>
    Receivables_AdvancePayment = 28
    <Description("Korekce ceny")>
    Receivables_PriceCorrection = 29
    <Description("Bonusová položka")>
    Receivables_BonusItem = 201

    Warehouse_Income = 3
    Warehouse_Income_Goods = 31
    Warehouse_Income_Material = 32

    Warehouse_Outcome = 4
    Warehouse_Outcome_Goods = 41
    Warehouse_Outcome_Material = 42

    Treasure = 5
    Bank = 6
    OtherPayment = 7

    MutualClearing = 80
    Factoring = 81

    AdvancePayments_Issued = 90
    AdvancePayments_Received = 91

    InternalDocument = 1000
End Enum
End Namespace
