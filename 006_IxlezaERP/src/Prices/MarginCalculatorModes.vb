' Selects the margin formula. For example, NC 80 and PC 100 give a trading margin of 25 and a
' profit margin of 20.
Imports System.ComponentModel

Namespace Prices
    Public Enum MarginCalculatorModes
        <Description("Obchodní přirážka = ((PC - NC) / NC) * 100")> TradingMargin = 2
        <Description("Marže = ((PC - NC) / PC) * 100")> ProfitMargin = 1
    End Enum

End Namespace
