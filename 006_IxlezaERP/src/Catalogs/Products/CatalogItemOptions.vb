' Builds the delivery choices for one catalog item by folding the stock rows of its products into
' grouped options. CatalogItemDeliveryOptions belongs to a CatalogItem and reads that item's
' products and the DeliveryTimesOptions flags from the item's owner. AllOptions turns each usable
' internal or supplier availability row into a grouping key, and rows that share a key are merged
' into one CatalogItemDeliveryOption. Each option keeps a reference back to its collection, so it
' can read the decision time, language and country from further up that chain; its pickup text and
' delivery group depend on these. CatalogItemDeposit is a separate holder for a deposit attached
' to an item.
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Culture.Translation
Imports System.ComponentModel
Imports Newtonsoft.Json
Namespace Catalogs.Products
''' <summary>
''' Holds the delivery options of a single CatalogItem, which is given once in the constructor and
''' never replaced. Everything AllOptions computes is rebuilt from the owner's current products on
''' each read, so nothing is cached here.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class CatalogItemDeliveryOptions
    Private _Owner As CatalogItem = Nothing
    Public Sub New(ByRef Owner As CatalogItem)
        _Owner = Owner
    End Sub
    Public ReadOnly Property Owner As CatalogItem
        Get
            Return _Owner
        End Get
    End Property


    Public Property DecissionTime As Date
    Public Property FastestETA As Date
    ''' <summary>
    ''' Keeps the earliest non-zero ETA seen so far. A zero-tick ETA is ignored. The first non-zero
    ''' value is taken when nothing is stored yet. After that, a value replaces the stored one only
    ''' if it is earlier. For example, with a stored ETA of Tuesday, a Monday ETA replaces it and a
    ''' Wednesday ETA does not.
    ''' </summary>
    Friend Sub SetFastestETA(ETA As Date)
        If Me.FastestETA.Ticks = 0 And ETA.Ticks > 0 Then
            Me.FastestETA = ETA
        ElseIf Me.FastestETA.Ticks > 0 And ETA.Ticks > 0 And ETA.Ticks < Me.FastestETA.Ticks Then
            Me.FastestETA = ETA
        End If
    End Sub
    ''' <summary>
    ''' Shortcut for the general algorithm with the placeholder allowed, so it returns a one-entry
    ''' "not available" list rather than an empty one when the item has products but no usable
    ''' stock.
    ''' </summary>
    Public ReadOnly Property AllOptions As List(Of CatalogItemDeliveryOption)
        Get
            Return Me.AllOptions(DeliveryTimeAlgorithm.general, True)
        End Get
    End Property
    Public ReadOnly Property ByQtyOptions(ByVal Qty As Double, ByVal Alg As DeliveryTimeAlgorithm) As List(Of CatalogItemDeliveryOption)
        Get
            Dim slOptions As New SortedList(Of String, CatalogItemDeliveryOption)
            For Each OAvailable As CatalogItemDeliveryOption In Me.AllOptions(Alg, True)
            Next
            Return slOptions.Values.ToList()
        End Get
    End Property
    ''' <summary>
    ''' Groups availability rows into options keyed by string; rows that produce the same key are
    ''' summed into one option. Unavailable controls whether an empty result is replaced by a single
    ''' placeholder option.
    ''' </summary>
    Public ReadOnly Property AllOptions(ByVal Alg As DeliveryTimeAlgorithm, ByVal Unavailable As Boolean) As List(Of CatalogItemDeliveryOption)
        Get
            Dim slOptions As New SortedList(Of String, CatalogItemDeliveryOption)
            ' Only the general algorithm builds options; any other value leaves the list empty, so
            ' only the placeholder below can be returned.
            Select Case Alg
                Case DeliveryTimeAlgorithm.general
                    For Each P As CatalogItemProduct In Me.Owner.Products.Values
                        ' The key starts as "DTKEY" and gets one segment per enabled Consider
                        ' flag. With every flag off, all rows of all products collapse into a
                        ' single option.
                        Dim sKey As String = ""
                        For Each DT As Catalogs.Products.CatalogItemAvailabilityInternal In P.AvailabilityInternal.Values
                            ' Internal rows count only when their configuration is enabled, they
                            ' have positive quantity and at least one delivery time, because
                            ' FastestDeliveryTime is read from them below.
                            If DT.Configuration.Enabled And DT.Qty > 0 And DT.DeliveryTimes.Count > 0 Then
                                sKey = "DTKEY"
                                ' The price is formatted to two decimals and stripped of
                                ' separators, so 12.5 becomes "1250". This means products with
                                ' different prices never share an option.
                                If Me.Owner.Owner.Options.DeliveryTimesOptions.ConsiderPrice Then sKey &= "_" & P.Price.CustomerPriceForeign.ToString("#0.00").Replace(".", "").Replace(",", "")
                                If Me.Owner.Owner.Options.DeliveryTimesOptions.ConsiderReturnNote Then sKey &= "_RN_" & If(P.ReturnNote.Length > 0, "1", "0")
                                If Me.Owner.Owner.Options.DeliveryTimesOptions.ConsiderTransport Then sKey &= "_TRANSPORT_" & DT.FastestDeliveryTime.IDTransport
                                ' Ticks are left-padded to 30 digits so every time segment has the
                                ' same width; between keys that match up to this point, string
                                ' order then follows time order.
                                If Me.Owner.Owner.Options.DeliveryTimesOptions.ConsiderETA Then sKey &= "_ETA_" & DT.FastestDeliveryTime.ETA.Ticks.ToString.PadLeft(30, "0"c)
                                If Me.Owner.Owner.Options.DeliveryTimesOptions.ConsiderOrderTreshold Then sKey &= "_Treshold_" & DT.NearestOrderTreshold.Ticks.ToString.PadLeft(30, "0"c)
                                If Me.Owner.Owner.Options.DeliveryTimesOptions.ConsiderCashBack Then sKey &= "_Cashback_" & If(P.Cashbacks.Count > 0, "1", "0")
                                ' A row with no pickup gets the fixed "none" segment, which keeps
                                ' it apart from rows that have a pickup date.
                                If Me.Owner.Owner.Options.DeliveryTimesOptions.ConsiderPersonalPickup Then
                                    If DT.NearestPersonalPickup IsNot Nothing Then
                                        sKey &= "_Pickup_" & DT.NearestPersonalPickup.PickupDate.Ticks.ToString.PadLeft(30, "0"c)
                                    Else
                                        sKey &= "_Pickup_none"
                                    End If
                                End If
                                ' The first row for a key creates the option. Its transport names,
                                ' return-note flag and price come from this first row and product
                                ' only; later rows with the same key do not change them.
                                If Not slOptions.ContainsKey(sKey) Then
                                    Dim oOption As New CatalogItemDeliveryOption(Me)
                                    With oOption
                                        .Qty = DT.Qty
                                        .TransportName = DT.FastestDeliveryTime.TransportName
                                        .TransportVariantName = DT.FastestDeliveryTime.TransportVariantName
                                        ' On a fresh option these tests always pass because the
                                        ' dates start at zero ticks. The same tests in the merge
                                        ' branch keep the earliest order threshold across the
                                        ' merged rows.
                                        If .OrderTreshold.Ticks = 0 Or .OrderTreshold > DT.NearestOrderTreshold Then .OrderTreshold = DT.NearestOrderTreshold
                                        ' Unlike the threshold, the ETA keeps the latest value
                                        ' across merged rows. A group of rows ETA Monday and
                                        ' Wednesday ends with Wednesday.
                                        If .ETA.Ticks = 0 Or .ETA < DT.FastestDeliveryTime.ETA Then .ETA = DT.FastestDeliveryTime.ETA
                                        If DT.NearestPersonalPickup IsNot Nothing Then
                                            ' The pickup date likewise keeps the latest value, and
                                            ' its opening-time info is updated together with it so
                                            ' the two always belong to the same pickup.
                                            If .PersonalPickup.Ticks = 0 Or .PersonalPickup < DT.NearestPersonalPickup.PickupDate Then
                                                .PersonalPickup = DT.NearestPersonalPickup.PickupDate
                                                .PersonalPickupInfo = DT.NearestPersonalPickup.OpeningTime
                                            End If
                                        End If
                                        .HasReturnNote = P.ReturnNote.Length > 0
                                        .Price = P.Price
                                        .Products.Add(P)
                                        ' Only rows whose configuration is marked main add to
                                        ' QtyOnSite, and Group uses QtyOnSite to decide whether
                                        ' the item ships immediately.
                                        If DT.Configuration.IsMain Then .QtyOnSite += DT.Qty
                                    End With
                                    slOptions.Add(sKey, oOption)
                                Else
                                    ' Merging adds the quantity and appends the product. The same
                                    ' product can be appended more than once if several of its
                                    ' rows share a key.
                                    With slOptions(sKey)
                                        .Qty += DT.Qty
                                        If .OrderTreshold.Ticks = 0 Or .OrderTreshold > DT.NearestOrderTreshold Then .OrderTreshold = DT.NearestOrderTreshold
                                        If .ETA.Ticks = 0 Or .ETA < DT.FastestDeliveryTime.ETA Then .ETA = DT.FastestDeliveryTime.ETA
                                        If DT.NearestPersonalPickup IsNot Nothing Then
                                            If .PersonalPickup.Ticks = 0 Or .PersonalPickup < DT.NearestPersonalPickup.PickupDate Then
                                                .PersonalPickup = DT.NearestPersonalPickup.PickupDate
                                                .PersonalPickupInfo = DT.NearestPersonalPickup.OpeningTime
                                            End If
                                        End If
                                        .Products.Add(P)
                                        If DT.Configuration.IsMain Then .QtyOnSite += DT.Qty
                                    End With

                                End If
                            End If
                        Next
                        ' Supplier rows are grouped with the same key rules and can merge into
                        ' options created from internal rows. They have no enabled check, and they
                        ' never add to QtyOnSite, so supplier stock alone never yields the
                        ' Immediately group.
                        For Each DT As Catalogs.Products.CatalogItemAvailabilitySupplier In P.AvailabilitySupplier.Values
                            If DT.Qty > 0 And DT.DeliveryTimes.Count > 0 Then
                                sKey = "DTKEY"
                                If Me.Owner.Owner.Options.DeliveryTimesOptions.ConsiderPrice Then sKey &= "_" & P.Price.CustomerPriceForeign.ToString("#0.00").Replace(".", "").Replace(",", "")
                                If Me.Owner.Owner.Options.DeliveryTimesOptions.ConsiderReturnNote Then sKey &= "_RN_" & If(P.ReturnNote.Length > 0, "1", "0")
                                If Me.Owner.Owner.Options.DeliveryTimesOptions.ConsiderTransport Then sKey &= "_TRANSPORT_" & DT.FastestDeliveryTime.IDTransport
                                If Me.Owner.Owner.Options.DeliveryTimesOptions.ConsiderETA Then sKey &= "_ETA_" & DT.FastestDeliveryTime.ETA.Ticks.ToString.PadLeft(30, "0"c)
                                If Me.Owner.Owner.Options.DeliveryTimesOptions.ConsiderOrderTreshold Then sKey &= "_Treshold_" & DT.NearestOrderTreshold.Ticks.ToString.PadLeft(30, "0"c)
                                If Me.Owner.Owner.Options.DeliveryTimesOptions.ConsiderCashBack Then sKey &= "_Cashback_" & If(P.Cashbacks.Count > 0, "1", "0")
                                If Me.Owner.Owner.Options.DeliveryTimesOptions.ConsiderPersonalPickup Then
                                    If DT.NearestPersonalPickup IsNot Nothing Then
                                        sKey &= "_Pickup_" & DT.NearestPersonalPickup.PickupDate.Ticks.ToString.PadLeft(30, "0"c)
                                    Else
                                        sKey &= "_Pickup_none"
                                    End If
                                End If
                                If Not slOptions.ContainsKey(sKey) Then
                                    Dim oOption As New CatalogItemDeliveryOption(Me)
                                    With oOption
                                        .Qty = DT.Qty
                                        .TransportName = DT.FastestDeliveryTime.TransportName
                                        .TransportVariantName = DT.FastestDeliveryTime.TransportVariantName
                                        If .OrderTreshold.Ticks = 0 Or .OrderTreshold > DT.NearestOrderTreshold Then .OrderTreshold = DT.NearestOrderTreshold
                                        If .ETA.Ticks = 0 Or .ETA < DT.FastestDeliveryTime.ETA Then .ETA = DT.FastestDeliveryTime.ETA
                                        If DT.NearestPersonalPickup IsNot Nothing Then
                                            If .PersonalPickup.Ticks = 0 Or .PersonalPickup < DT.NearestPersonalPickup.PickupDate Then
                                                .PersonalPickup = DT.NearestPersonalPickup.PickupDate
                                                .PersonalPickupInfo = DT.NearestPersonalPickup.OpeningTime
                                            End If
                                        End If
                                        .HasReturnNote = P.ReturnNote.Length > 0
                                        .Price = P.Price
                                        .Products.Add(P)
                                    End With
                                    slOptions.Add(sKey, oOption)
                                Else
                                    With slOptions(sKey)
                                        .Qty += DT.Qty
                                        If .OrderTreshold.Ticks = 0 Or .OrderTreshold > DT.NearestOrderTreshold Then .OrderTreshold = DT.NearestOrderTreshold
                                        If .ETA.Ticks = 0 Or .ETA < DT.FastestDeliveryTime.ETA Then .ETA = DT.FastestDeliveryTime.ETA
                                        If DT.NearestPersonalPickup IsNot Nothing Then
                                            If .PersonalPickup.Ticks = 0 Or .PersonalPickup < DT.NearestPersonalPickup.PickupDate Then
                                                .PersonalPickup = DT.NearestPersonalPickup.PickupDate
                                                .PersonalPickupInfo = DT.NearestPersonalPickup.OpeningTime
                                            End If
                                        End If
                                        .Products.Add(P)
                                    End With

                                End If
                            End If
                        Next
                    Next
            End Select
            ' The placeholder is added only when requested, when no row qualified, and when the
            ' item has at least one product to take a price from. Its quantity of zero makes
            ' IsAvailable false and Group Unavailable.
            If Unavailable And slOptions.Count = 0 And Me.Owner.Products.Count > 0 Then
                Dim sKey As String = "DTKEY_NOT_AVAILABLE"
                slOptions.Add(sKey, New CatalogItemDeliveryOption(Me) With {.Qty = 0, .QtyOnSite = 0, .TransportName = "", .TransportVariantName = "", .OrderTreshold = Nothing, .ETA = Nothing, .PersonalPickup = Nothing, .PersonalPickupInfo = Nothing, .HasReturnNote = False, .Price = Me.Owner.ProductPriorized.Price})
                slOptions(sKey).Products.Add(Me.Owner.ProductPriorized)
            End If
            ' The SortedList returns options in ordinal order of their keys, not in insertion
            ' order.
            Return slOptions.Values.ToList
        End Get

    End Property
End Class
''' <summary>
''' One merged delivery choice. Dates left at Nothing are Date.MinValue, with zero ticks and year 1,
''' which the tests in this class treat as unset.
''' </summary>
Public Class CatalogItemDeliveryOption
    Private _Owner As CatalogItemDeliveryOptions
    <JsonIgnore> Public ReadOnly Property Owner As CatalogItemDeliveryOptions
        Get
            Return _Owner
        End Get
    End Property
    Public Sub New(ByVal Owner As CatalogItemDeliveryOptions)
        _Owner = Owner
    End Sub
    ''' <summary>
    ''' Reads the decision time three owners up: collection, catalog item, then that item's owner.
    ''' If any link is missing it returns Date.MinValue, which PersonalPickupText and Group then
    ''' treat as the reference day.
    ''' </summary>
    <JsonRequired> Public ReadOnly Property DecissionTime As Date
        Get
            If Me.Owner IsNot Nothing AndAlso Me.Owner.Owner IsNot Nothing AndAlso Me.Owner.Owner.Owner IsNot Nothing Then
                Return Me.Owner.Owner.Owner.Options.DecisionTime
            End If
            Return Nothing
        End Get
    End Property
    <JsonRequired> Public ReadOnly Property Language As Languages
        Get
            If Me.Owner IsNot Nothing AndAlso Me.Owner.Owner IsNot Nothing AndAlso Me.Owner.Owner.Owner IsNot Nothing Then
                Return Me.Owner.Owner.Owner.Options.Language
            End If
            ' Without the full owner chain, the session language is used so texts can still be
            ' translated.
            Return Session.Info.Language
        End Get
    End Property
    <JsonRequired> Public ReadOnly Property Country As Countries
        Get
            If Me.Owner IsNot Nothing AndAlso Me.Owner.Owner IsNot Nothing AndAlso Me.Owner.Owner.Owner IsNot Nothing Then
                Return Me.Owner.Owner.Owner.Options.IDCustomerCountry
            End If
            Return Countries._notset
        End Get
    End Property

    ''' <summary>
    ''' Excluded from JSON so that KeyHash and serialized output contain only the option's own
    ''' values and not the product objects.
    ''' </summary>
    <JsonIgnore> Public ReadOnly Property Products As New List(Of CatalogItemProduct)
    Public Property Qty As Double = 0
    Public Property QtyOnSite As Double = 0
    Public Property TransportName As String = ""
    Public Property TransportVariantName As String = ""

    Public Property OrderTreshold As Date = Nothing
    Public Property ETA As Date = Nothing
    Public Property HasReturnNote As Boolean = False
    Public Property Price As Prices.Product.Price
    Public Property PersonalPickup As Date = Nothing
    Public Property PersonalPickupInfo As Ixleza.ERP.Catalogs.Products.DeliveryTimes.BranchOpening
    ''' <summary>
    ''' Describes the pickup relative to the decision day, followed by the pickup time and the
    ''' branch closing time.
    ''' </summary>
    <JsonIgnore> Public ReadOnly Property PersonalPickupText As String
        Get
            ' Whole calendar days between the two dates. Adding the pickup hour makes iHours place
            ' the pickup within those days. Pickup the next day at 10:00 gives iDays 1 and iHours
            ' 34, which is "tomorrow"; the same day at 15:00 gives 15, "today"; three days later
            ' at 9:00 gives 81 and the "after 3 days" wording.
            Dim iDays As Integer = (Me.PersonalPickup.Date - Me.DecissionTime.Date).Days
            Dim iHours As Integer = iDays * 24 + Me.PersonalPickup.Hour
            Dim iMinutes As Integer = Me.PersonalPickup.Minute
            Dim sText As String = ""
            ' An unset pickup returns an empty string. The values computed above are not used in
            ' that case.
            If Me.PersonalPickup <> Nothing Then
                If iHours < 24 Then
                    sText = Texts.Today.Translate(Me.Language)
                ElseIf iHours >= 24 And iHours < 48 Then
                    sText = Texts.Tomorrow.Translate(Me.Language)
                ElseIf iHours >= 48 And iHours < 72 Then
                    sText = Texts.AfterTomorrow.Translate(Me.Language)
                Else
                    sText = Texts.After.Translate(Me.Language) & " " & iDays & " " & Texts.Days.Translate(Me.Language)
                End If
                ' The placeholder date exists only to format the hour and minute with the current
                ' culture's short time pattern.
                Dim dPickup As New Date(1, 1, 1, Me.PersonalPickup.Hour, Me.PersonalPickup.Minute, 0)
                Dim dClose As New Date(1, 1, 1, Me.PersonalPickupInfo.TimeClose.Hours, Me.PersonalPickupInfo.TimeClose.Minutes, 0)
                sText &= " " & dPickup.ToShortTimeString
                sText &= " - " & dClose.ToShortTimeString
            End If
            Return sText
        End Get
    End Property
    ''' <summary>
    ''' An option counts as valid only when both the order threshold and the ETA were set, since
    ''' unset dates have year 1. The placeholder option is therefore never valid.
    ''' </summary>
    Public ReadOnly Property IsValid As Boolean
        Get
            If Me.OrderTreshold.Year < 2 Then Return False
            If Me.ETA.Year < 2 Then Return False
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Stock on site wins first. Otherwise, with positive quantity, the ETA is compared with the
    ''' end of the decision day and with the end of the following calendar day; weekends are not
    ''' skipped.
    ''' </summary>
    Public ReadOnly Property Group As DeliveryTimeGroup
        Get
            If Me.QtyOnSite > 0 Then
                Return DeliveryTimeGroup.Immediately
            ElseIf Me.QtyOnSite = 0 And Me.Qty > 0 Then
                ' A zero-tick ETA is excluded here, so an option with quantity but no ETA falls to
                ' Later instead of Today.
                If Me.ETA.Ticks > 0 And Me.ETA <= New Date(DecissionTime.Year, DecissionTime.Month, DecissionTime.Day, 23, 59, 59) Then
                    Return DeliveryTimeGroup.Today
                ElseIf Me.ETA.Ticks > 0 And Me.ETA <= New Date(DecissionTime.Year, DecissionTime.Month, DecissionTime.Day, 23, 59, 59).AddDays(1.0) Then
                    Return DeliveryTimeGroup.NextBusinessDay
                Else
                    Return DeliveryTimeGroup.Later
                End If
            Else
                Return DeliveryTimeGroup.Unavailable
            End If

        End Get
    End Property
    Public ReadOnly Property IsAvailable As Boolean
        Get
            If Me.Qty <= 0 Then Return False
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Time from the given date to the ETA. The result is negative when the ETA is earlier than
    ''' that date.
    ''' </summary>
    Public ReadOnly Property Duration(ByVal DecissiveDate As Date) As TimeSpan
        Get
            Dim dTime As New TimeSpan(Me.ETA.Ticks - DecissiveDate.Ticks)
            Return dTime
        End Get
    End Property
    ''' <summary>
    ''' Time from the order threshold to the ETA, using the merged earliest threshold and latest
    ''' ETA.
    ''' </summary>
    Public ReadOnly Property Duration As TimeSpan
        Get
            Dim dTime As New TimeSpan(Me.ETA.Ticks - Me.OrderTreshold.Ticks)
            Return dTime
        End Get
    End Property
    ''' <summary>
    ''' Hashes the JSON text of the option, including decision time, language and country. Options
    ''' with identical serialized values therefore give the same number within one process.
    ''' </summary>
    Public Function KeyHash() As Integer
        Return JsonConvert.SerializeObject(Me).GetHashCode
    End Function
End Class
''' <summary>
''' Deposit line attached to a catalog item. All identifying values are fixed by the constructor;
''' only Price can be changed later.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class CatalogItemDeposit
    Public ReadOnly Property Type As CatalogItemDepositType
    Public ReadOnly Property ID As Integer = -1
    Public ReadOnly Property IDDepositCatalogItem As Integer = -1
    Public ReadOnly Property Qty As Double = 0
    Public ReadOnly Property Code As String = ""
    Public ReadOnly Property Brand As String = ""
    Public ReadOnly Property Name As String = ""
    ''' <summary>
    ''' Starts as a new empty price so callers can fill it in without a null check.
    ''' </summary>
    Public Property Price As New Prices.Product.Price
    Public Sub New(ByVal ID As Integer, ByVal IDDepositCatalogItem As Integer, ByVal CatalogItemCode As String, ByVal CatalogItemBrand As String, ByVal Type As CatalogItemDepositType, ByVal Qty As Double, ByVal Name As String)
        Me.ID = ID
        Me.IDDepositCatalogItem = IDDepositCatalogItem
        Me.Code = CatalogItemCode
        Me.Brand = CatalogItemBrand
        Me.Type = Type
        Me.Qty = Qty
        Me.Name = Name
    End Sub



End Class

End Namespace
