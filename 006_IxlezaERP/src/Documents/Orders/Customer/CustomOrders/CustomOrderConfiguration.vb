' Builds the custom order setup for one partner and, optionally, one transport: flags for each
' order kind, plus delivery rules filtered to what applies right now. The constructor drives
' everything. It picks the settings source (per-transport row, else partner-wide row), decides
' from its type whether a custom order applies and which ID keys the data, then calls LoadSettings
' and then FillRules. LoadSettings creates the order kind entries in the shared Configurations
' list, and FillRules appends rules into those entries, so it depends on LoadSettings having run
' first. Errors are logged or swallowed rather than thrown, leaving a partly filled object.
Imports Ixleza.ERP.Catalogs.Products.AutoSplitter
Imports Ixleza.ERP.Data
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient

Namespace Documents.Orders.Customer.CustomOrders
  <Serializable>
  Public Class CustomOrderConfiguration
    Private Property PartnerID As Integer = -1
    Public Property HasCustomOrder As Boolean = False
    ''' <summary>
    ''' Keyed by order kind. It stays empty when no custom order applies or no settings row is
    ''' found, and indexing a missing kind throws KeyNotFoundException.
    ''' </summary>
    Public Property Configurations As New SortedList(Of DruhObjednavky, CustomOrderConfigurationOrderType)
    ''' <summary>
    ''' Tries the per-transport settings first, then the partner-wide settings, and loads rules only
    ''' when the chosen row enables a custom order.
    ''' </summary>
    Public Sub New(PartnerID As Integer, TransportID As Integer)
      Me.PartnerID = PartnerID
      Try
        Dim simpleInfo As CustomOrderInfo = New CustomOrderInfo
        ' A transport ID of zero or less skips the per-transport lookup and goes straight to the
        ' partner-wide settings.
        If TransportID > 0 Then
          simpleInfo = GetSimpleInfo(PartnerID, TransportID)
        End If

        If Not simpleInfo.IsSet Then
          ' Resetting TransportID to -1 makes LoadSettings and FillRules read the partner-wide
          ' tables, the same level as the row that decided the type.
          TransportID = -1
          simpleInfo = GetSimpleInfo(PartnerID)
        End If

        ' No row at either level: HasCustomOrder stays False and Configurations stays empty.
        If Not simpleInfo.IsSet Then Return

        Dim CustomOrderIndex As Integer = -1

        Select Case simpleInfo.CustomOrderType
          Case CustomOrderTypes._default
            HasCustomOrder = False
          Case CustomOrderTypes._custom
            HasCustomOrder = True
            CustomOrderIndex = PartnerID
          Case CustomOrderTypes._profile
            If simpleInfo.ProfileID > 0 Then
              HasCustomOrder = True
              ' Profiles are keyed by the negated profile ID. For example, ProfileID 7 gives index
              ' -7; since that is not positive, LoadSettings and FillRules query the partner-wide
              ' tables with IDPartner = -7 and ignore the transport.
              CustomOrderIndex = simpleInfo.ProfileID * -1
            Else
              ' A profile type without a positive profile ID means no custom order, so the index
              ' set here is never passed on.
              HasCustomOrder = False
              CustomOrderIndex = PartnerID
            End If
        End Select

        If HasCustomOrder Then
          ' LoadSettings must run before FillRules, because FillRules adds rules into the entries
          ' LoadSettings creates.
          LoadSettings(CustomOrderIndex, TransportID)
          FillRules(CustomOrderIndex, TransportID, True)
        End If
      Catch ex As Exception
        ' Any failure is only logged, so the instance keeps whatever was loaded before the
        ' exception.
        Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
      End Try
    End Sub

    ''' <summary>
    ''' Reads only the first matching row. A missing row or any exception returns a fresh
    ''' CustomOrderInfo, which the constructor treats the same as no settings.
    ''' </summary>
    Private Function GetSimpleInfo(PartnerID As Integer, TransportID As Integer) As CustomOrderInfo
      Using com As New SQLCommand
        Try
          ' The integer IDs are concatenated straight into the SQL text.
          com.CommandText = "SELECT OrderCustom, OrderCustom_IDProfile FROM SYSTEM_Kontakty_SettingsByTransport with (nolock) WHERE IDPartner = " & PartnerID & " AND IDTransport = " & TransportID & " "
          If com.Read Then
            Dim info As New CustomOrderInfo
            With info
              .IsSet = True
              .CustomOrderType = com.ReadInt32("OrderCustom")
              .ProfileID = com.ReadInt32("OrderCustom_IDProfile")
            End With
            Return info
          Else
            Return New CustomOrderInfo
          End If
        Catch ex As Exception
          Return New CustomOrderInfo
        End Try
      End Using
    End Function

    ''' <summary>
    ''' Partner-wide counterpart of the lookup above, used as the fallback and for profile-free
    ''' partners.
    ''' </summary>
    Private Function GetSimpleInfo(PartnerID As Integer) As CustomOrderInfo
      Using com As New SQLCommand
        Try
          com.CommandText = "SELECT OrderCustom, OrderCustom_IDProfile FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner = " & PartnerID & "  "
          If com.Read Then
            Dim info As New CustomOrderInfo
            With info
              .IsSet = True
              .CustomOrderType = com.ReadInt32("OrderCustom")
              .ProfileID = com.ReadInt32("OrderCustom_IDProfile")
            End With
            Return info
          Else
            Return New CustomOrderInfo
          End If
        Catch ex As Exception
          Return New CustomOrderInfo
        End Try
      End Using
    End Function

    ''' <summary>
    ''' PartnerID here is the index chosen by the constructor, so it may be a negated profile ID.
    ''' </summary>
    Private Sub LoadSettings(PartnerID As Integer, TransportID As Integer)
      Using com As New SQLCommand
        Try
          ' A non-positive index always uses the partner-wide table, so the transport is ignored
          ' for profiles.
          If PartnerID > 0 Then
            If TransportID > 0 Then
              com.CommandText = "SELECT * FROM SYSTEM_Kontakty_SettingsByTransport with (nolock) WHERE IDPartner=" & PartnerID & " AND IDTransport = " & TransportID
            Else
              TransportID = -1
              com.CommandText = "SELECT * FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & PartnerID
            End If
          Else
            com.CommandText = "SELECT * FROM SYSTEM_Kontakty_Settings with (nolock) WHERE IDPartner=" & PartnerID
          End If
          ' Only the first row is used. With no row, no kinds are added, and FillRules will fail
          ' on the first rule it tries to file.
          If com.Read Then
            ' SortedList.Add throws on a duplicate key, so this can run only once per instance.
            ' Each kind's Rules starts empty for FillRules to fill.
            Configurations.Add(DruhObjednavky.Bezna, New CustomOrderConfigurationOrderType)
            With Configurations(DruhObjednavky.Bezna)
              ' These flags are true only when the column is exactly 1.
              .Allow = com.ReadInt32("OrderCustom_Basic") = 1
              .IDAlternativeStock = com.ReadInt32("OrderCustom_Basic_IDAlternativeStock")
              .TakeBO = com.ReadInt32("OrderCustom_Basic_TakeBO") = 1
              .IDTransport = com.ReadInt32("OrderCustom_Basic_IDTransport")
              .Rules = New List(Of CustomOrderConfigurationRule)
            End With

            Configurations.Add(DruhObjednavky.Intradenni, New CustomOrderConfigurationOrderType)
            With Configurations(DruhObjednavky.Intradenni)
              .Allow = com.ReadInt32("OrderCustom_Intraday") = 1
              .IDAlternativeStock = com.ReadInt32("OrderCustom_Intraday_IDAlternativeStock")
              .TakeBO = com.ReadInt32("OrderCustom_Intraday_TakeBO") = 1
              .IDTransport = com.ReadInt32("OrderCustom_Intraday_IDTransport")
              .Rules = New List(Of CustomOrderConfigurationRule)
            End With

            Configurations.Add(DruhObjednavky.Skladova, New CustomOrderConfigurationOrderType)
            With Configurations(DruhObjednavky.Skladova)
              .Allow = com.ReadInt32("OrderCustom_Stock") = 1
              .IDAlternativeStock = com.ReadInt32("OrderCustom_Stock_IDAlternativeStock")
              .TakeBO = com.ReadInt32("OrderCustom_Stock_TakeBO") = 1
              .IDTransport = com.ReadInt32("OrderCustom_Stock_IDTransport")
              .Rules = New List(Of CustomOrderConfigurationRule)
            End With

            Configurations.Add(DruhObjednavky.SkladovaVyrobce, New CustomOrderConfigurationOrderType)
            With Configurations(DruhObjednavky.SkladovaVyrobce)
              .Allow = com.ReadInt32("OrderCustom_StockProducent") = 1
              .IDAlternativeStock = com.ReadInt32("OrderCustom_StockProducent_IDAlternativeStock")
              .TakeBO = com.ReadInt32("OrderCustom_StockProducent_TakeBO") = 1
              .IDTransport = com.ReadInt32("OrderCustom_StockProducent_IDTransport")
              .Rules = New List(Of CustomOrderConfigurationRule)
            End With

            Configurations.Add(DruhObjednavky.Osobni, New CustomOrderConfigurationOrderType)
            With Configurations(DruhObjednavky.Osobni)
              .Allow = com.ReadInt32("OrderCustom_PersonalFast") = 1
              .IDAlternativeStock = com.ReadInt32("OrderCustom_PersonalFast_IDAlternativeStock")
              ' Unlike the other four kinds, any nonzero value enables TakeBO here.
              .TakeBO = com.ReadInt32("OrderCustom_PersonalFast_TakeBO") <> 0
              .IDTransport = com.ReadInt32("OrderCustom_PersonalFast_IDTransport")
              .Rules = New List(Of CustomOrderConfigurationRule)
            End With
          End If
        Catch ex As Exception
          Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
      End Using
    End Sub

    ''' <summary>
    ''' Fills each order kind's Rules list in priority order. With OnlyValidNow, a rule is kept only
    ''' if today is one of its valid days, and its copies are kept per the relaxation round they
    ''' came from.
    ''' </summary>
    Private Sub FillRules(PartnerID As Integer, TransportID As Integer, OnlyValidNow As Boolean)
      Using com As New SQLCommand
        Try
          Dim query As New Database.Query
          If PartnerID > 0 Then
            If TransportID > 0 Then
              ' The same active rules are selected four times and tagged RoundNumber 1 to 4.
              ' Ordering by RoundNumber first puts every round-1 entry before any round-2 entry,
              ' and so on, with SortIndex then ID inside a round.
              query.Append("	SELECT 1 RoundNumber, * FROM SYSTEM_Kontakty_SettingsByTransportOrder with (nolock) WHERE ActiveRule = 1 AND IDPartner = " & PartnerID & " AND IDTransport = " & TransportID & " ")
              query.Append("	UNION ALL ")
              query.Append("	SELECT 2 RoundNumber, * FROM SYSTEM_Kontakty_SettingsByTransportOrder with (nolock) WHERE ActiveRule = 1 AND IDPartner = " & PartnerID & " AND IDTransport = " & TransportID & " ")
              query.Append("	UNION ALL ")
              query.Append("	SELECT 3 RoundNumber, * FROM SYSTEM_Kontakty_SettingsByTransportOrder with (nolock) WHERE ActiveRule = 1 AND IDPartner = " & PartnerID & " AND IDTransport = " & TransportID & " ")
              query.Append("	UNION ALL ")
              query.Append("	SELECT 4 RoundNumber, * FROM SYSTEM_Kontakty_SettingsByTransportOrder with (nolock) WHERE ActiveRule = 1 AND IDPartner = " & PartnerID & " AND IDTransport = " & TransportID & " ")
              query.Append("	ORDER BY RoundNumber, SortIndex, ID ")
            Else
              query.Append("	SELECT 1 RoundNumber, * FROM SYSTEM_Kontakty_SettingsOrder with (nolock) WHERE ActiveRule = 1 AND IDPartner = " & PartnerID & " ")
              query.Append("	UNION ALL ")
              query.Append("	SELECT 2 RoundNumber, * FROM SYSTEM_Kontakty_SettingsOrder with (nolock) WHERE ActiveRule = 1 AND IDPartner = " & PartnerID & " ")
              query.Append("	UNION ALL ")
              query.Append("	SELECT 3 RoundNumber, * FROM SYSTEM_Kontakty_SettingsOrder with (nolock) WHERE ActiveRule = 1 AND IDPartner = " & PartnerID & " ")
              query.Append("	UNION ALL ")
              query.Append("	SELECT 4 RoundNumber, * FROM SYSTEM_Kontakty_SettingsOrder with (nolock) WHERE ActiveRule = 1 AND IDPartner = " & PartnerID & " ")
              query.Append("	ORDER BY RoundNumber, SortIndex, ID ")
            End If
          Else
            query.Append("	SELECT 1 RoundNumber, * FROM SYSTEM_Kontakty_SettingsOrder with (nolock) WHERE ActiveRule = 1 AND IDPartner = " & PartnerID & " ")
            query.Append("	UNION ALL ")
            query.Append("	SELECT 2 RoundNumber, * FROM SYSTEM_Kontakty_SettingsOrder with (nolock) WHERE ActiveRule = 1 AND IDPartner = " & PartnerID & " ")
            query.Append("	UNION ALL ")
            query.Append("	SELECT 3 RoundNumber, * FROM SYSTEM_Kontakty_SettingsOrder with (nolock) WHERE ActiveRule = 1 AND IDPartner = " & PartnerID & " ")
            query.Append("	UNION ALL ")
            query.Append("	SELECT 4 RoundNumber, * FROM SYSTEM_Kontakty_SettingsOrder with (nolock) WHERE ActiveRule = 1 AND IDPartner = " & PartnerID & " ")
            query.Append("	ORDER BY RoundNumber, SortIndex, ID ")
          End If
          com.CommandText = query.Text
          While com.Read
            ' Each row builds a new rule object, so forcing NoLimitation in rounds 2 and 4 does
            ' not alter the copies from rounds 1 and 3. The IDWhsOption column supplies the
            ' StockLimitation.
            Dim rule As New CustomOrderConfigurationRule(com.ReadInt32("ID"), com.ReadInt32("IDSklad"), com.ReadInt32("IDStredisko"),
                                                         com.ReadInt32("SortIndex"), com.ReadInt32("IDWhsOption"), com.ReadInt32("OrderHourFrom"),
                                                         com.ReadInt32("OrderMinuteFrom"), com.ReadInt32("OrderHour"), com.ReadInt32("OrderMinute"),
                                                         com.ReadInt32("IDDoprava"), com.ReadInt32("EnableQtyAlternative") = 1, com.ReadInt32("EnableTimeAlternative") = 1,
                                                         com.ReadInt32("ValidMo") = 1, com.ReadInt32("ValidTu") = 1, com.ReadInt32("ValidWe") = 1, com.ReadInt32("ValidTh") = 1,
                                                         com.ReadInt32("ValidFr") = 1, com.ReadInt32("ValidSa") = 1, com.ReadInt32("ValidSu") = 1)
            ' Example: a rule valid today, inside its time window, with both alternatives enabled,
            ' is added four times, with rounds 2 and 4 at NoLimitation. Outside its window, only
            ' the round 3 and 4 copies are added.
            If OnlyValidNow Then
              If rule.IsValidToday Then
                Select Case com.ReadInt32("RoundNumber")
                  Case 1
                    If rule.TimeWindow.ContainsTime(Date.Now) Then
                      ' The rule is filed under its IDOrderType. A kind that LoadSettings did not
                      ' add throws, and the handler below stops loading the remaining rows.
                      Configurations(com.ReadInt32("IDOrderType")).Rules.Add(rule)
                    End If
                  Case 2
                    ' Round 2 relaxes quantity: the time window must still match, but the stock
                    ' limitation is dropped.
                    If rule.TimeWindow.ContainsTime(Date.Now) And rule.EnableQtyAlternative Then
                      rule.StockLimitation = StockLimitations.NoLimitation
                      Configurations(com.ReadInt32("IDOrderType")).Rules.Add(rule)
                    End If
                  Case 3
                    ' Round 3 relaxes time: the time window is not checked, and the rule's own
                    ' stock limitation is kept.
                    If rule.EnableTimeAlternative Then
                      Configurations(com.ReadInt32("IDOrderType")).Rules.Add(rule)
                    End If
                  Case 4
                    ' Round 4 relaxes both the time window and the stock limitation.
                    If rule.EnableTimeAlternative And rule.EnableQtyAlternative Then
                      rule.StockLimitation = StockLimitations.NoLimitation
                      Configurations(com.ReadInt32("IDOrderType")).Rules.Add(rule)
                    End If
                End Select
              End If
            Else
              ' Without filtering, all four round copies of every rule are added.
              Configurations(com.ReadInt32("IDOrderType")).Rules.Add(rule)
            End If
          End While
        Catch ex As Exception
          Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
      End Using
    End Sub
  End Class

  ''' <summary>
  ''' Settings for one order kind. LoadSettings fills every field from the settings row and gives
  ''' Rules a new empty list.
  ''' </summary>
  Public Class CustomOrderConfigurationOrderType
    Public Property Allow As Boolean = False
    ''' <summary>
    ''' -1 marks no ID, both as the default and when the row carries -1.
    ''' </summary>
    Public Property IDAlternativeStock As Integer = -1
    Public Property TakeBO As Boolean = False
    Public Property Rules As New List(Of CustomOrderConfigurationRule)
    Public Property IDTransport As Integer = -1
  End Class

  ''' <summary>
  ''' One delivery rule: warehouse, branch, stock limitation, an order time window, transport and
  ''' valid weekdays. FillRules may create several instances from the same database row.
  ''' </summary>
  Public Class CustomOrderConfigurationRule
    Public Property RuleID As Integer = -1
    Public Property WarehouseID As Integer = -1
    Public Property SystemBranchID As Integer = -1
    Public Property SortIndex As Integer = -1
    Public Property StockLimitation As StockLimitations = StockLimitations._NA
    Public Property TimeWindow As TimeWindow
    Public Property TransportID As Integer = -1
    Public Property TransportBranchID As Integer = -1
    ''' <summary>
    ''' These True defaults never take effect through the shown constructor, which always sets both
    ''' flags.
    ''' </summary>
    Public Property EnableQtyAlternative As Boolean = True
    Public Property EnableTimeAlternative As Boolean = True
    Public Property ValidMo As Boolean = False
    Public Property ValidTu As Boolean = False
    Public Property ValidWe As Boolean = False
    Public Property ValidTh As Boolean = False
    Public Property ValidFr As Boolean = False
    Public Property ValidSa As Boolean = False
    Public Property ValidSu As Boolean = False

    Public Sub New(RuleID As Integer, WarehouseID As Integer, SystemBranchID As Integer, SortIndex As Integer,
                   StockLimitation As StockLimitations, OrderHourFrom As Integer, OrderMinuteFrom As Integer,
                   OrderHour As Integer, OrderMinute As Integer, TransportID As Integer, EnableQtyAlternative As Boolean,
                   EnableTimeAlternative As Boolean, validMo As Boolean, validTu As Boolean, validWe As Boolean,
                   validTh As Boolean, validFr As Boolean, validSa As Boolean, validSu As Boolean)
      Me.RuleID = RuleID
      Me.WarehouseID = WarehouseID
      Me.SystemBranchID = SystemBranchID
      Me.SortIndex = SortIndex
      Me.StockLimitation = StockLimitation
      ' The window runs from OrderHourFrom:OrderMinuteFrom to OrderHour:OrderMinute; FillRules
      ' checks it against the current time.
      Me.TimeWindow = New TimeWindow(OrderHourFrom, OrderMinuteFrom, OrderHour, OrderMinute)
      Me.TransportID = TransportID
      Me.EnableQtyAlternative = EnableQtyAlternative
      Me.EnableTimeAlternative = EnableTimeAlternative
      Me.ValidMo = validMo
      Me.ValidTu = validTu
      Me.ValidWe = validWe
      Me.ValidTh = validTh
      Me.ValidFr = validFr
      Me.ValidSa = validSa
      Me.ValidSu = validSu
    End Sub

    ''' <summary>
    ''' Maps the local system clock's current weekday to the matching flag. It is read on each
    ''' access, so the result changes at midnight.
    ''' </summary>
    Public ReadOnly Property IsValidToday As Boolean
      Get
        Select Case DateTime.Now.DayOfWeek
          Case DayOfWeek.Monday
            Return ValidMo
          Case DayOfWeek.Tuesday
            Return ValidTu
          Case DayOfWeek.Wednesday
            Return ValidWe
          Case DayOfWeek.Thursday
            Return ValidTh
          Case DayOfWeek.Friday
            Return ValidFr
          Case DayOfWeek.Saturday
            Return ValidSa
          Case DayOfWeek.Sunday
            Return ValidSu
          Case Else
            Return False
        End Select
      End Get
    End Property
  End Class
End Namespace
