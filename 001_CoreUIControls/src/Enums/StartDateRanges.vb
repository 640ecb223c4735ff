' Preset start-date ranges for filters, each with a Description display label and a Browsable flag
' that consumers reading the attributes can use to hide some presets.
Imports System.ComponentModel

Namespace Enums
''' <summary>
''' Numeric values do not follow declaration order (Yesterday is 50, LastTwoWeeks is 200), so
''' compare members by identity, never by size.
''' </summary>
Public Enum StartDateRanges
  ''' <summary>
  ''' No member is 0, so a zero-initialized variable of this type matches no preset; -1 marks the
  ''' unset choice.
  ''' </summary>
  <Browsable(True)> <Description("(nenastaveno)")> _notset = -1
  <Browsable(True)> <Description("Dnes")> LastDay = 1
  <Description("Včera")> <Browsable(True)> Yesterday = 50
  <Description("Poslední týden")> <Browsable(True)> LastWeek = 2
  <Description("Posledních 14 dní")> <Browsable(True)> LastTwoWeeks = 200
  <Description("Poslední měsíc")> <Browsable(True)> LastMonth = 3
  <Description("Poslední kvartál")> <Browsable(True)> LastQuarter = 4
  <Description("Poslední půlrok")> <Browsable(True)> LastSixMonths = 5
  <Description("Poslední rok")> <Browsable(True)> LastYear = 6
  ''' <summary>
  ''' All complete-period presets, and most since-start presets, are marked Browsable False.
  ''' </summary>
  <Description("Poslední celý týden")> <Browsable(False)> LastCompleteWeek = 10
  <Description("Poslední celý měsíc")> <Browsable(False)> LastCompleteMonth = 11
  <Description("Poslední celý kvartál")> <Browsable(False)> LastCompleteQuarter = 12
  <Description("Poslední celý půlrok")> <Browsable(False)> LastCompleteSixMonths = 13
  <Description("Poslední celý rok")> <Browsable(False)> LastCompleteYear = 14
  <Description("Od začátku týdne")> <Browsable(False)> ThisWeek = 20
  <Description("Od začátku měsíce")> <Browsable(True)> ThisMonth = 21
  <Description("Od začátku čtvrtletí")> <Browsable(False)> ThisQuarter = 22
  <Description("Od začátku pololetí")> <Browsable(False)> ThisSixMonths = 23
  <Description("Od začátku roku")> <Browsable(True)> ThisYear = 24
End Enum
End Namespace
