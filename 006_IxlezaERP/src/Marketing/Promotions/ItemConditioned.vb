' Models one conditioned item of a promotion: a set of purchase conditions, the rewards granted
' once they are met, and the arithmetic that decides how many times the reward can be given.
' Condition and Reward objects point to an ItemConditioned, which points to a Promotion. The
' conditions reach through Parent.Parent.Parent to a shared context that supplies the items under
' evaluation (Params), earlier purchased items, the exchange rate and recorded exhausted uses.
' Each condition turns matching quantity or value into a whole count; the item takes the smallest
' count and subtracts uses already exhausted, and Availability grades the result. Shared Delete
' functions remove the stored rows behind each level.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Errors

Namespace Marketing.Promotions

    Public Class ItemConditioned

        ''' <summary>
        ''' Status použití akce:
        ''' </summary>
        Public Enum ApplyStatuses
            ''' <summary>Nenastaveno</summary>
            None

            ''' <summary>Vyplnit a čekat na potvzení</summary>
            Confirm

            ''' <summary>Vyplnit a odeslat automaticky</summary>
            Deliver
        End Enum

        ''' <summary>
        ''' Způsoby vyhodnocení míry naplnění podmínky akce (čerpání, počet):
        ''' </summary>
        Public Enum EvaluationMethods
            ''' <summary>
            ''' _NA matches none of the Case branches in Condition, so such an item counts only the
            ''' items under evaluation and never earlier purchases.
            ''' </summary>
            _NA = -1
            CurrentDay = 1
            ''' <summary>
            ''' CurrentOrder also skips every earlier purchase and makes QtyExhausted zero, so each
            ''' order is judged on its own.
            ''' </summary>
            CurrentOrder = 2
            PromotionRange = 3
        End Enum

        ''' <summary>
        ''' Jak často lze akci využít
        ''' </summary>
        Public Enum ApplicationOptions
            ''' <summary>
            ''' ProvideOnce caps each condition's count at 1; ProvideUnlimited passes the full count
            ''' through.
            ''' </summary>
            ProvideUnlimited
            ProvideOnce
        End Enum

        ''' <summary>
        ''' Dostupnost přístupů na akci
        ''' </summary>
        Public Enum AccessibilityOptions
            _NA = -1

            ''' <summary>
            ''' Nastavení všem
            ''' </summary>
            Anywhere = 0

            ''' <summary>
            ''' Zobrazit ecommerce
            ''' </summary>
            EcommercePlatforms = 1

            ''' <summary>
            ''' Zobrazit u interních odběratelů
            ''' </summary>
            InternalClients = 2
        End Enum

        ''' <summary>
        ''' Returned by Availability; the numeric values are 0, 1 and 5, not consecutive.
        ''' </summary>
        Public Enum AvailabilityStates
            NotAvailable = 0
            AvailablePartial = 1
            AvailableComplete = 5
        End Enum

        ''' <summary>
        ''' Status použití akce:
        ''' </summary>
        Public Enum ReservationStatus
            ''' <summary>Čeká vyplnění partnerem</summary>
            Nesplneno = -1
            ''' <summary>Splněno ale nepotvrzeno</summary>
            Nenastaveno = 0
            ''' <summary>Akceptováno partnerem</summary>
            Akceptovano
            ''' <summary>Zamítnuto partnerem</summary>
            Odmitnuto
            ''' <summary>Čerpáno</summary>
            JizCerpano = 99
        End Enum

        ''' <summary>
        ''' Removes the item's own row together with its condition and reward rows, matched by
        ''' ID_Spec, in one three-statement batch. Returns True once the batch has run, and False
        ''' after logging any exception.
        ''' </summary>
        Shared Function Delete(ID As Integer) As Boolean
            Try
                Using cmd As New SQLClient.SQLCommand
                    cmd.CommandText = "DELETE		SKLAD_Produkty_Akce_SPEC WHERE ID=" & ID _
                        & " DELETE		SKLAD_Produkty_Akce_SPEC_Podminky WHERE ID_Spec=" & ID _
                        & " DELETE		SKLAD_Produkty_Akce_SPEC_Polozky WHERE ID_Spec=" & ID _
                        & " "
                    Call cmd.ExecuteNonQuery()

                    Return True
                End Using
            Catch ex As Exception
                Call Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The only settable state of the item; no member of this class reads it.
        ''' </summary>
        Public Property ApplyStatus As ApplyStatuses = ApplyStatuses.None

        ''' <summary>
        ''' Complete when the whole item can be given at least once after exhausted uses are
        ''' subtracted. Partial when no full use remains but at least one condition on its own
        ''' counts above zero; this test ignores exhausted uses. Otherwise not available. Example:
        ''' conditions counting 2 and 0 give an item count of 0 and the result partial.
        ''' </summary>
        Public ReadOnly Property Availability As AvailabilityStates
            Get
                If QtyAvailabile > 0 Then
                    Return AvailabilityStates.AvailableComplete
                Else
                    For Each i As Condition In Conditions.Values
                        If i.QtyAvailabile > 0 Then Return AvailabilityStates.AvailablePartial
                    Next
                    Return AvailabilityStates.NotAvailable
                End If
            End Get
        End Property

        ''' <summary>
        ''' One requirement of the item: either a single catalog item or a branch of the product
        ''' group tree. Which constructor is used fixes ConditionType.
        ''' </summary>
        Public Class Condition

            Public Enum ConditionTypes
                ProductItem
                ProductGroup
            End Enum

            Public Enum ConditionOptions
                RequiredQuantity
                RequiredAmount
            End Enum

            ''' <summary>
            ''' Every computed member reads the item and, through it, the promotion and its context,
            ''' so Parent must not be Nothing.
            ''' </summary>
            Public ReadOnly Property Parent As ItemConditioned = Nothing

            Public ReadOnly Property ID As Integer = -1

            Public ReadOnly Property ConditionType As ConditionTypes = ConditionTypes.ProductItem

            Public ReadOnly Property ConditionOption As ConditionOptions = ConditionOptions.RequiredQuantity
            Public ReadOnly Property RequiredQty As Double = 0
            Public ReadOnly Property RequiredQtyUnit As String = ""
            Public ReadOnly Property RequiredAmount As Double = 0
            ''' <summary>
            ''' Converts RequiredAmount with the context's rate. It multiplies when ExRate.Divide is
            ''' set and divides otherwise. With a rate of 25, 100 becomes 2500 or 4.
            ''' </summary>
            Public ReadOnly Property RequiredAmountForeign As Double
                Get
                    Return If(Parent.Parent.Parent.ExRate.Divide, RequiredAmount * Parent.Parent.Parent.ExRate.exRate, RequiredAmount / Parent.Parent.Parent.ExRate.exRate)
                End Get
            End Property

#Region " Related Item "
            Public ReadOnly Property IDCatalogItem As Integer = -1
            Public ReadOnly Property CatalogItemCode As String = String.Empty
            Public ReadOnly Property CatalogItemBrand As String = String.Empty
            Public ReadOnly Property CatalogItemName As String = String.Empty
#End Region

#Region " Related Group "
            Public ReadOnly Property IDProductGroup As Integer = -1
            Public ReadOnly Property IDProductSubgroup As Integer = -1
            Public ReadOnly Property IDProductSortiment As Integer = -1
            Public ReadOnly Property ProductGroupName As String = String.Empty
            Public ReadOnly Property ProductSubgroupName As String = String.Empty
            Public ReadOnly Property ProductSortimentName As String = String.Empty
            ''' <summary>
            ''' Matches a product's group path against the depth the condition sets. All three
            ''' levels unset (-1) match anything, and each level that is set must equal the
            ''' product's. Example: condition (5, 12, -1) accepts (5, 12, 40) but not (5, 13, 40). A
            ''' subgroup or sortiment set under an unset group falls through to False, and so does a
            ''' zero ID.
            ''' </summary>
            Default Public ReadOnly Property GroupMatches(IDGroup As Integer, IDSubgroup As Integer, IDSortiment As Integer) As Boolean
                Get
                    If IDProductGroup = -1 And IDProductSubgroup = -1 And IDProductSortiment = -1 Then
                        Return True
                    ElseIf IDProductGroup > 0 And IDProductSubgroup = -1 And IDProductSortiment = -1 Then
                        If IDProductGroup = IDGroup Then Return True Else Return False
                    ElseIf IDProductGroup > 0 And IDProductSubgroup > 0 And IDProductSortiment = -1 Then
                        If IDProductGroup = IDGroup And IDProductSubgroup = IDSubgroup Then Return True Else Return False
                    ElseIf IDProductGroup > 0 And IDProductSubgroup > 0 And IDProductSortiment > 0 Then
                        If IDProductGroup = IDGroup And IDProductSubgroup = IDSubgroup And IDProductSortiment = IDSortiment Then Return True Else Return False
                    Else
                        Return False
                    End If
                End Get
            End Property
#End Region

            ''' <summary>
            ''' Counts how many whole times this condition is met. It sums matching items under
            ''' evaluation and, depending on the parent's Evaluation, earlier purchased items, then
            ''' divides by the required quantity or amount.
            ''' </summary>
            Public ReadOnly Property QtyAvailabile As Integer
                Get
                    Dim Qty As Integer = 0

                    Dim ItemsQty As Double = 0
                    Dim ItemsPrice As Double = 0

                    ' Items under evaluation are always included, whatever the evaluation method.
                    For Each i As PromoEvaluationItem In Parent.Parent.Parent.Params
                        Select Case ConditionType
                            Case ConditionTypes.ProductGroup
                                If GroupMatches(i.IDProductGroup, i.IDProductSubgroup, i.IDProductSortiment) Then
                                    ItemsPrice += i.PriceTotal
                                    ItemsQty += i.Qty
                                End If

                            Case ConditionTypes.ProductItem
                                If i.IDCatalogItem = Me.IDCatalogItem Then
                                    ItemsPrice += i.PriceTotal
                                    ItemsQty += i.Qty
                                End If
                        End Select
                    Next

                    ' An unset validity bound becomes the current moment. With ValidTo unset, only
                    ' purchases up to now fall inside; with ValidFrom unset, only purchases from
                    ' now on.
                    Dim PromoDateFrom As Date = If(Parent.Parent.ValidFrom Is DBNull.Value, Date.Now, Parent.Parent.ValidFrom)
                    Dim PromoDateTill As Date = If(Parent.Parent.ValidTo Is DBNull.Value, Date.Now, Parent.Parent.ValidTo)

                    For Each i As PurchasedItem In Parent.Parent.Parent.PurchasedItems.Values
                        ' Filters each earlier purchase by the evaluation method before matching
                        ' it to the condition.
                        Select Case Parent.Evaluation
                            Case EvaluationMethods.CurrentDay
                                ' Keeps only purchases from today's calendar date; the time of day
                                ' is ignored.
                                If i.OrderDate.Day <> Date.Now.Day Or (i.OrderDate.Month <> Date.Now.Month Or i.OrderDate.Year <> Date.Now.Year) Then
                                    Continue For
                                End If

                            Case EvaluationMethods.PromotionRange
                                If i.OrderDate < PromoDateFrom Or i.OrderDate > PromoDateTill Then
                                    Continue For
                                End If

                            ' CurrentOrder and _NA skip every earlier purchase.
                            Case Else
                                Continue For
                        End Select

                        Select Case ConditionType
                            Case ConditionTypes.ProductGroup
                                If GroupMatches(i.IDProductGroup, i.IDProductSubGroup, i.IDProductSortiment) Then
                                    ItemsPrice += i.TotalPrice
                                    ItemsQty += i.Qty
                                End If

                            Case ConditionTypes.ProductItem
                                If i.IDCatalogItem = Me.IDCatalogItem Then
                                    ItemsPrice += i.TotalPrice
                                    ItemsQty += i.Qty
                                End If
                        End Select
                    Next

                    ' The > 0 guards avoid dividing by zero and make a zero or negative
                    ' requirement count as never met.
                    Select Case ConditionOption
                        Case ConditionOptions.RequiredAmount
                            If RequiredAmount > 0 Then
                                ' Only whole multiples of the required amount count. For example,
                                ' 199.6 / 100 gives 1. Decimal keeps a sum 0.15 + 0.15 + 0.15
                                ' against 0.45 at 1, and 99999.96 against 100000 at 0.
                                Qty = CInt(Decimal.Floor(CDec(ItemsPrice) / CDec(RequiredAmount)))
                            Else
                                Qty = 0
                            End If

                        Case ConditionOptions.RequiredQuantity
                            If RequiredQty > 0 Then
                                ' The same applies to quantities: 2.5 / 1 gives 2, and 3.5 / 1
                                ' gives 3.
                                Qty = CInt(Decimal.Floor(CDec(ItemsQty) / CDec(RequiredQty)))
                            Else
                                Qty = 0
                            End If

                        Case Else
                            Qty = 0
                    End Select

                    ' Example: 5 whole multiples give 1 under ProvideOnce and 5 under
                    ' ProvideUnlimited.
                    Select Case Parent.ApplicationOption
                        Case ApplicationOptions.ProvideOnce
                            If Qty > 0 Then Return 1 Else Return 0
                        Case ApplicationOptions.ProvideUnlimited
                            Return Qty
                    End Select

                    ' Reached only when ApplicationOption holds a value outside the two named
                    ' members.
                    Return Qty
                End Get
            End Property

            ''' <summary>
            ''' Total price of the matching items: the items under evaluation plus earlier purchases
            ''' filtered by date the same way as in QtyAvailabile, with no division or cap. _NA adds
            ''' only the items under evaluation.
            ''' </summary>
            Public ReadOnly Property RelatedPurchasedItemsValue As Double
                Get
                    Dim Value As Double = 0

                    For Each i As PromoEvaluationItem In Parent.Parent.Parent.Params
                        Select Case ConditionType
                            Case ConditionTypes.ProductGroup
                                If GroupMatches(i.IDProductGroup, i.IDProductSubgroup, i.IDProductSortiment) Then Value += i.PriceTotal

                            Case ConditionTypes.ProductItem
                                If i.IDCatalogItem = Me.IDCatalogItem Then Value += i.PriceTotal
                        End Select
                    Next

                    Select Case Parent.Evaluation
                        ' The empty CurrentOrder branch keeps the value to the items under
                        ' evaluation alone.
                        Case EvaluationMethods.CurrentOrder

                        Case EvaluationMethods.CurrentDay
                            For Each i As PurchasedItem In Parent.Parent.Parent.PurchasedItems.Values
                                If i.OrderDate.Day = Date.Now.Day And i.OrderDate.Month = Date.Now.Month And i.OrderDate.Year = Date.Now.Year Then
                                    Select Case ConditionType
                                        Case ConditionTypes.ProductGroup
                                            If GroupMatches(i.IDProductGroup, i.IDProductSubGroup, i.IDProductSortiment) Then Value += i.TotalPrice

                                        Case ConditionTypes.ProductItem
                                            If i.IDCatalogItem = Me.IDCatalogItem Then Value += i.TotalPrice
                                    End Select
                                End If
                            Next

                        Case EvaluationMethods.PromotionRange
                            Dim PromoDateFrom As Date = If(Parent.Parent.ValidFrom Is DBNull.Value, Date.Now, Parent.Parent.ValidFrom)
                            Dim PromoDateTill As Date = If(Parent.Parent.ValidTo Is DBNull.Value, Date.Now, Parent.Parent.ValidTo)

                            For Each i As PurchasedItem In Parent.Parent.Parent.PurchasedItems.Values
                                If i.OrderDate >= PromoDateFrom And i.OrderDate <= PromoDateTill Then
                                    Select Case ConditionType
                                        Case ConditionTypes.ProductGroup
                                            If GroupMatches(i.IDProductGroup, i.IDProductSubGroup, i.IDProductSortiment) Then Value += i.TotalPrice

                                        Case ConditionTypes.ProductItem
                                            If i.IDCatalogItem = Me.IDCatalogItem Then Value += i.TotalPrice
                                    End Select
                                End If
                            Next
                    End Select

                    Return Value
                End Get
            End Property

            ''' <summary>
            ''' Item-based condition. The group IDs stay at -1 and are never consulted, because
            ''' ConditionType is ProductItem.
            ''' </summary>
            Public Sub New(Parent As ItemConditioned, ID As Integer, ConditionOption As ConditionOptions, RequiredQty As Double, RequiredQtyUnit As String, RequiredAmount As Double, IDCatalogItem As Integer, CatalogItemCode As String, CatalogItemBrand As String, CatalogItemName As String)
                Me.Parent = Parent
                Me.ID = ID

                Me.ConditionType = ConditionTypes.ProductItem
                Me.ConditionOption = ConditionOption
                Me.RequiredQty = RequiredQty
                Me.RequiredQtyUnit = RequiredQtyUnit
                Me.RequiredAmount = RequiredAmount

                Me.IDCatalogItem = IDCatalogItem
                Me.CatalogItemCode = CatalogItemCode
                Me.CatalogItemBrand = CatalogItemBrand
                Me.CatalogItemName = CatalogItemName
            End Sub

            ''' <summary>
            ''' Group-based condition; IDCatalogItem stays -1. Pass -1 for every level below the
            ''' deepest one that should be matched, since GroupMatches only accepts that shape.
            ''' </summary>
            Public Sub New(Parent As ItemConditioned, ID As Integer, ConditionOption As ConditionOptions, RequiredQty As Double, RequiredQtyUnit As String, RequiredAmount As Double, IDProductGroup As Integer, IDProductSubgroup As Integer, IDProductSortiment As Integer, ProductGroupName As String, ProductSubgroupName As String, ProductSortimentName As String)
                Me.Parent = Parent
                Me.ID = ID

                Me.ConditionType = ConditionTypes.ProductGroup
                Me.ConditionOption = ConditionOption
                Me.RequiredQty = RequiredQty
                Me.RequiredQtyUnit = RequiredQtyUnit
                Me.RequiredAmount = RequiredAmount

                Me.IDProductGroup = IDProductGroup
                Me.IDProductSubgroup = IDProductSubgroup
                Me.IDProductSortiment = IDProductSortiment
                Me.ProductGroupName = ProductGroupName
                Me.ProductSubgroupName = ProductSubgroupName
                Me.ProductSortimentName = ProductSortimentName
            End Sub

            ''' <summary>
            ''' Removes a single condition row by its own ID. Like the item's Delete, it returns
            ''' True or False and logs any exception.
            ''' </summary>
            Shared Function Delete(ID As Integer) As Boolean
                Try
                    Using cmd As New SQLClient.SQLCommand
                        cmd.CommandText = "DELETE		SKLAD_Produkty_Akce_SPEC_Podminky WHERE ID=" & ID _
                            & " "
                        Call cmd.ExecuteNonQuery()

                        Return True
                    End Using
                Catch ex As Exception
                    Call Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Function

        End Class

        ''' <summary>
        ''' A reward granted by the item, either a product or a service item. A service item applies
        ''' as an item, as a percentage of the main items' price or as a fixed amount, according to
        ''' ServiceItemApplication.
        ''' </summary>
        Public Class Reward

            Public Enum RewardTypes
                _na = -1
                ProductItem = 1
                ServiceItem = 2
            End Enum

            Public Enum ServiceItemApplications
                ''' <summary>
                ''' Použít položku
                ''' </summary>
                ApplyItem

                ''' <summary>
                ''' Použít procento jako slevu z ceny hlavních položek
                ''' </summary>
                ApplyPercent

                ''' <summary>
                ''' Aplikovat konkrétní slevu v částce
                ''' </summary>
                ApplyAmount
            End Enum

            Public ReadOnly Property Parent As ItemConditioned = Nothing

            Public Property ID As Integer = -1
            Public Property IDCatalogItem As Integer = -1
            Public Property Qty As Double = 0
            ''' <summary>
            ''' Unit price as stored. Only the constructor sets it, and it is exposed only through
            ''' Price.
            ''' </summary>
            Private UnitPrice As Double = 0
            ''' <summary>
            ''' Builds a new Price object on every read from the unit price, the context's foreign
            ''' currency and exchange rate, and VATRate; nothing is cached.
            ''' </summary>
            Public ReadOnly Property Price As Prices.Product.Price
                Get
                    Return New Prices.Product.Price(IDCatalogItem, Parent.Parent.Parent.CurrencyForeign.ID, Parent.Parent.Parent.ExRate, UnitPrice, UnitPrice, 0, VATRate)
                End Get
            End Property
            Public Property VATRate As Double = 1
            Public Property ServiceItemApplication As ServiceItemApplications = ServiceItemApplications.ApplyItem
            Public Property DiscountAmount As Double = 0
            ''' <summary>
            ''' Converted the same way as Condition.RequiredAmountForeign: multiplied by the rate
            ''' when ExRate.Divide is set, divided otherwise.
            ''' </summary>
            Public ReadOnly Property DiscountAmountForeign As Double
                Get
                    Return If(Parent.Parent.Parent.ExRate.Divide, DiscountAmount * Parent.Parent.Parent.ExRate.exRate, DiscountAmount / Parent.Parent.Parent.ExRate.exRate)
                End Get
            End Property
            Public Property DiscountPercent As Double = 0
            Public Property RewardType As RewardTypes = RewardTypes._na
            Public Property CatalogItemCode As String = String.Empty
            Public Property CatalogItemBrand As String = String.Empty
            Public Property CatalogItemName As String = String.Empty


            Public Sub New(Parent As ItemConditioned, ID As Integer, RewardType As RewardTypes, IDCatalogItem As Integer, Qty As Double, Price As Double, DiscountAmount As Double, DiscountPercent As Double, ServiceItemApplication As ServiceItemApplications, CatalogItemCode As String, CatalogItemBrand As String, CatalogItemName As String, VATRate As Double)
                Me.Parent = Parent
                Me.ID = ID
                Me.RewardType = RewardType
                Me.Qty = Qty
                UnitPrice = Price
                Me.DiscountAmount = DiscountAmount
                Me.DiscountPercent = DiscountPercent
                Me.ServiceItemApplication = ServiceItemApplication
                Me.IDCatalogItem = IDCatalogItem
                Me.CatalogItemCode = CatalogItemCode
                Me.CatalogItemBrand = CatalogItemBrand
                Me.CatalogItemName = CatalogItemName
                Me.VATRate = VATRate
            End Sub

            ''' <summary>
            ''' Removes one reward row by its ID, returning False and logging on any exception.
            ''' </summary>
            Shared Function Delete(ID As Integer) As Boolean
                Try
                    Using cmd As New SQLClient.SQLCommand
                        cmd.CommandText = "DELETE		SKLAD_Produkty_Akce_SPEC_Polozky WHERE ID=" & ID _
                            & " "
                        Call cmd.ExecuteNonQuery()

                        Return True
                    End Using
                Catch ex As Exception
                    Call Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Function
        End Class

        Public ReadOnly Property Parent As Promotion
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Name As String = String.Empty
        Public ReadOnly Property Description As String = String.Empty
        Public ReadOnly Property Evaluation As EvaluationMethods = EvaluationMethods._NA
        Public ReadOnly Property ApplicationOption As ApplicationOptions = ApplicationOptions.ProvideUnlimited
        Public ReadOnly Property RequireConfirmation As Boolean = False
        ''' <summary>
        ''' Read by QtyAvailabile, Availability and RelatedPurchasedItemsValue. If Conditions is
        ''' empty, the item count is 0 and Availability is NotAvailable.
        ''' </summary>
        Public ReadOnly Property Conditions As New SortedList(Of Integer, Condition)
        Public ReadOnly Property Rewards As New SortedList(Of Integer, Reward)
        Public ReadOnly Property HideConditions As Boolean = False
        ''' <summary>
        ''' No member of this class assigns it, so it keeps Nesplneno.
        ''' </summary>
        Public ReadOnly Property PartnerStatus As ReservationStatus = ReservationStatus.Nesplneno
        ''' <summary>
        ''' The item can be given as many times as its weakest condition allows, less the uses
        ''' already exhausted, never below zero. Example: conditions counting 3 and 2 give 2, and
        ''' with 1 exhausted, 1 remains. With no conditions the count starts at 0 and the result is
        ''' 0.
        ''' </summary>
        Public ReadOnly Property QtyAvailabile As Integer
            Get
                Dim Qty As Integer = 0
                ' Init seeds the minimum from the first condition, so the first count is not
                ' compared with the starting zero.
                Dim Init As Boolean = False
                For Each i As Condition In Conditions.Values
                    If Not Init Then
                        Qty = i.QtyAvailabile
                        Init = True
                    Else
                        Dim tmpQty As Integer = i.QtyAvailabile
                        If tmpQty < Qty Then Qty = tmpQty
                    End If
                Next
                Qty -= Me.QtyExhausted
                If Qty < 0 Then Return 0
                Return Qty
            End Get
        End Property

        ''' <summary>
        ''' Sums QtyPromoItem over the exhausted records for this item's ID, taking only the first
        ''' record met for each order. Example: records for order 7 with 1 and 1, and for order 9
        ''' with 2, give 3.
        ''' </summary>
        Public ReadOnly Property QtyExhausted As Integer
            Get
                ' Per-order evaluation never subtracts earlier uses.
                If Evaluation = EvaluationMethods.CurrentOrder Then Return 0
                Dim IDOrders As New List(Of Integer)
                Dim Qty As Integer = 0
                For Each pr As ExhaustedItem In Parent.Parent.ExhaustedItems.Values
                    If pr.IDPromotionItem = ID Then
                        If Not IDOrders.Contains(pr.IDOrder) Then
                            IDOrders.Add(pr.IDOrder)
                            Qty += pr.QtyPromoItem
                        End If
                    End If
                Next
                Return Qty
            End Get
        End Property

        ''' <summary>
        ''' Adds each condition's value, so an item that matches two conditions contributes twice.
        ''' </summary>
        Public ReadOnly Property RelatedPurchasedItemsValue As Double
            Get
                Dim Value As Double = 0
                For Each i As Condition In Conditions.Values
                    Value += i.RelatedPurchasedItemsValue
                Next
                Return Value
            End Get
        End Property

        ''' <summary>
        ''' Conditions and Rewards are not passed here and must be added afterwards; until then
        ''' QtyAvailabile is 0.
        ''' </summary>
        Public Sub New(Parent As Promotion, ID As Integer, Name As String, Description As String, Evaluation As EvaluationMethods, ApplicationOption As ApplicationOptions, RequireConfirmation As Boolean, HideConditions As Boolean)
            Me.Parent = Parent
            Me.ID = ID
            Me.Name = Name
            Me.Description = Description
            Me.Evaluation = Evaluation
            Me.ApplicationOption = ApplicationOption
            Me.RequireConfirmation = RequireConfirmation
            Me.HideConditions = HideConditions
        End Sub

    End Class

End Namespace
