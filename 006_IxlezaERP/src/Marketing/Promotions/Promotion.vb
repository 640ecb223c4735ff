' Turns a promotion's conditioned items into reward order lines. It either returns them as
' parameter objects for the caller to create, or creates them directly on an existing order and
' records each reward's usage in the database. Promotion holds three sorted item lists, but only
' ConditionedItems is read by the logic here. For each conditioned item that is fully available
' and marked to deliver, every reward becomes one of four lines: a product line, a priced service
' line, a fixed-amount discount line or a percentage discount line. ApplyToOrder calls
' ApplyExhaustion after each line it creates.
Imports Ixleza.ERP.Catalogs
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Culture.ExRates
Imports Ixleza.ERP.Documents.Orders.Customer
Imports Ixleza.ERP.Documents.Orders.Customer.OrderItem
Imports Ixleza.ERP.Marketing.Promotions
Imports Ixleza.ERP.Marketing.Promotions.ItemConditioned
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils.Numeric
Imports Ixleza.ERP.Culture
Imports Ixleza.ERP.Culture.Translation

Namespace Marketing.Promotions
    ''' <summary>
    ''' Pairs an item ID with the promotion it belongs to and carries no other state.
    ''' </summary>
    Public Class ItemStandard
        Public Sub New(ID As Integer, Promotion As Promotion)
            Me.ID = ID
            Me.Promotion = Promotion
        End Sub

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Promotion As Promotion
    End Class

    ''' <summary>
    ''' Same shape as ItemStandard: an ID plus its owning promotion.
    ''' </summary>
    Public Class ItemBonus
        Public Sub New(ID As Integer, Promotion As Promotion)
            Me.ID = ID
            Me.Promotion = Promotion
        End Sub

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Promotion As Promotion
    End Class

    Public Class Promotion
        ''' <summary>
        ''' Every scalar property is assigned here, so the initializers on those properties below
        ''' are always replaced. The three item lists start empty and are filled through the exposed
        ''' SortedList instances.
        ''' </summary>
        Public Sub New(Parent As Promotions, ID As Integer, Name As String, ValidFrom As Object, ValidTo As Object)
            Me.Parent = Parent
            Me.ID = ID
            Me.Name = Name
            Me.ValidFrom = ValidFrom
            Me.ValidTo = ValidTo
        End Sub

        Public ReadOnly Property Parent As Promotions
        Public ReadOnly Property ID As Integer = -1
        Public ReadOnly Property Name As String = ""
        ''' <summary>
        ''' ValidFrom and ValidTo are untyped Object, so they can hold DBNull.Value as well as any
        ''' other value passed in.
        ''' </summary>
        Public ReadOnly Property ValidFrom = DBNull.Value
        Public ReadOnly Property ValidTo = DBNull.Value
        ''' <summary>
        ''' SortedList keeps entries ordered by key, so the loops over ConditionedItems.Values below
        ''' visit items, and emit reward lines, in ascending key order.
        ''' </summary>
        Public ReadOnly Property StandardItems As New SortedList(Of Integer, ItemStandard)
        Public ReadOnly Property ConditionedItems As New SortedList(Of Integer, ItemConditioned)
        Public ReadOnly Property BonusItems As New SortedList(Of Integer, ItemBonus)

        ''' <summary>
        ''' Instance shortcut that passes Me to the shared overload.
        ''' </summary>
        Public Function GetItemsToAddIntoOrder(IDWarehouse As Integer) As List(Of OrderItem.CreateParams)
            Return GetItemsToAddIntoOrder(Me, IDWarehouse)
        End Function

        ''' <summary>
        ''' Builds the lines without touching any order, so every parameter object gets -1 as its
        ''' order ID. Any exception is logged and an empty list is returned, which discards lines
        ''' already gathered rather than returning a partial list.
        ''' </summary>
        Public Shared Function GetItemsToAddIntoOrder(Promotion As Promotion, IDWarehouse As Integer) As List(Of OrderItem.CreateParams)
            Try
                Dim piv As New List(Of OrderItem.CreateParams)
                For Each item In Promotion.ConditionedItems.Values
                    ' Both conditions must hold. VB's And evaluates both properties even when the
                    ' first is False. Items failing either test contribute no lines.
                    If (item.Availability = ItemConditioned.AvailabilityStates.AvailableComplete) And (item.ApplyStatus = ItemConditioned.ApplyStatuses.Deliver) Then
                        Dim itemID As Integer = -1
                        For Each r In item.Rewards.Values
                            ' Scales the reward quantity by how many times the condition is met.
                            ' For example, QtyAvailabile 3 and r.Qty 2 give qty 6, stored as
                            ' Integer.
                            Dim qty As Integer = item.QtyAvailabile * r.Qty
                            Select Case r.RewardType
                                Case ItemConditioned.Reward.RewardTypes.ProductItem
                                    ' Resolves the catalog item to a product for the given
                                    ' warehouse. When the resulting IDProdukt is not positive, the
                                    ' reward is skipped with no line and no error.
                                    Dim pi As PriorizedProduct = PriorizedProduct.GetPriorizedProduct(r.IDCatalogItem, IDWarehouse)
                                    If pi.IDProdukt > 0 Then
                                        ' Both price arguments use the foreign customer price.
                                        ' DoNotOrder is True when warehouse stock covers the
                                        ' reward, e.g. 10 available and qty 6 gives True.
                                        ' RewardItemInfo carries the reward, qty, condition count
                                        ' and customer price so the caller has what usage
                                        ' recording needs.
                                        Dim ci As New CreateItemParams(-1, pi.IDProdukt, qty, r.Price.CustomerPriceForeign, r.Price.CustomerPriceForeign) With {
                                            .DoNotOrder = pi.QTYAvailable >= qty,
                                            .RewardItemInfo = New OrderItem.RewardItemInfo(r, qty, item.QtyAvailabile, r.Price.CustomerPrice)
                                        }
                                        piv.Add(ci)
                                    End If
                                Case ItemConditioned.Reward.RewardTypes.ServiceItem
                                    Select Case r.ServiceItemApplication
                                        Case ItemConditioned.Reward.ServiceItemApplications.ApplyItem
                                            ' A service reward at the plain customer price, in the
                                            ' currency given by Currency.Info.ID.
                                            Dim cs As New CreateServiceParams(-1, r.IDCatalogItem, qty, r.Price.CustomerPrice, r.Price.CustomerPrice, Currency.Info.ID) With {
                                                .RewardItemInfo = New OrderItem.RewardItemInfo(r, qty, item.QtyAvailabile, r.Price.CustomerPrice)
                                            }
                                            piv.Add(cs)
                                        Case ItemConditioned.Reward.ServiceItemApplications.ApplyAmount
                                            ' The fixed discount is negated so the line lowers the
                                            ' order total. For example, DiscountAmount 50 with qty
                                            ' 2 gives two units at -50 each. The note joins
                                            ' translated text with the promotion name.
                                            Dim cs As New CreateServiceParams(-1, r.IDCatalogItem, qty, r.DiscountAmount * -1, r.DiscountAmount * -1, Currency.Info.ID) With {
                                                .Note = Translator.TranslateObject("Akční sleva") & " (" & Translator.TranslateObject("akce") & " " & Promotion.Name & ")",
                                                .RewardItemInfo = New OrderItem.RewardItemInfo(r, qty, item.QtyAvailabile, r.Price.CustomerPrice)
                                            }
                                            piv.Add(cs)
                                        Case ItemConditioned.Reward.ServiceItemApplications.ApplyPercent
                                            ' Percent rewards are based on the value of the
                                            ' related purchased items. For example, 2000 at 5
                                            ' percent gives (2000 / 100) * 5 * -1 = -100 as a
                                            ' single unit, whatever qty is. RewardItemInfo still
                                            ' gets qty, but with disc in place of the customer
                                            ' price.
                                            Dim totalAmount As Double = item.RelatedPurchasedItemsValue
                                            Dim disc As Double = (totalAmount / 100) * r.DiscountPercent * -1
                                            Dim cs As New CreateServiceParams(-1, r.IDCatalogItem, 1, disc, disc, Currency.Info.ID) With {
                                                .Note = Translator.TranslateObject("Sleva ve výši") & " " & r.DiscountPercent.ToString("#0.00") & " (" & Translator.TranslateObject("akce") & " " & Promotion.Name & ")",
                                                .RewardItemInfo = New OrderItem.RewardItemInfo(r, qty, item.QtyAvailabile, disc)
                                            }
                                            piv.Add(cs)
                                    End Select
                            End Select
                        Next
                    End If
                Next
                Return piv
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

            ' Reached only when the Try block threw.
            Return New List(Of OrderItem.CreateParams)
        End Function

        ''' <summary>
        ''' Writes lines straight into the order and returns False if any reward usage could not be
        ''' recorded, otherwise True; exceptions from line creation reach the caller, and lines
        ''' created before the failure are not undone here.
        ''' </summary>
        Public Function ApplyToOrder(IDOrder As Integer, IDWarehouse As Integer) As Boolean
            Dim allRecorded As Boolean = True
            For Each item In ConditionedItems.Values
                ' Same selection and branching as GetItemsToAddIntoOrder, except each line is
                ' created on IDOrder at once instead of being returned.
                If (item.Availability = ItemConditioned.AvailabilityStates.AvailableComplete) And (item.ApplyStatus = ItemConditioned.ApplyStatuses.Deliver) Then
                    Dim itemID As Integer = -1
                    For Each r In item.Rewards.Values
                        Dim qty As Integer = item.QtyAvailabile * r.Qty
                        Select Case r.RewardType
                            Case ItemConditioned.Reward.RewardTypes.ProductItem
                                Dim pi As PriorizedProduct = PriorizedProduct.GetPriorizedProduct(r.IDCatalogItem, IDWarehouse)
                                If pi.IDProdukt > 0 Then
                                    Dim pc As ElvaLia.Culture.Currencies = Documents.Orders.Order(Of Order, CustomerOrderAmount, OrderItem).ForeignCurrencyID(IDOrder)
                                    Dim pp As Integer = Documents.Orders.Order(Of Order, CustomerOrderAmount, OrderItem).PartnerID(IDOrder)
                                    Dim e = ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes._base, pc, pp)
                                    Dim ci As New CreateItemParams(IDOrder, pi.IDProdukt, qty, r.Price.CustomerPriceForeign, r.Price.CustomerPriceForeign) With {
                                        .DoNotOrder = pi.QTYAvailable >= qty
                                    }
                                    ' itemID is reused across rewards and overwritten by each
                                    ' Create, so the positive-ID check always refers to the line
                                    ' just made.
                                    itemID = OrderItem.Create(ci).ID
                                    ' Usage is recorded only when the line was created with a
                                    ' positive ID; a failed record does not stop later rewards,
                                    ' but ApplyToOrder then returns False.
                                    If itemID > 0 Then
                                        If Not ApplyExhaustion(r, IDOrder, itemID, qty, item.QtyAvailabile, r.Price.CustomerPrice) Then allRecorded = False
                                    End If
                                End If
                            Case ItemConditioned.Reward.RewardTypes.ServiceItem
                                Select Case r.ServiceItemApplication
                                    Case ItemConditioned.Reward.ServiceItemApplications.ApplyItem
                                        Dim cs As New CreateServiceParams(IDOrder, r.IDCatalogItem, qty, r.Price.CustomerPrice, r.Price.CustomerPrice, Currency.Info.ID)
                                        itemID = OrderItem.Create(cs).ID
                                        If itemID > 0 Then
                                            If Not ApplyExhaustion(r, IDOrder, itemID, qty, item.QtyAvailabile, r.Price.CustomerPrice) Then allRecorded = False
                                        End If
                                    Case ItemConditioned.Reward.ServiceItemApplications.ApplyAmount
                                        Dim cs As New CreateServiceParams(IDOrder, r.IDCatalogItem, qty, r.DiscountAmount * -1, r.DiscountAmount * -1, Currency.Info.ID) With {
                                            .Note = Translator.TranslateObject("Akční sleva") & " (" & Translator.TranslateObject("akce") & " " & Name & ")"
                                        }
                                        itemID = OrderItem.Create(cs).ID
                                        If itemID > 0 Then
                                            If Not ApplyExhaustion(r, IDOrder, itemID, qty, item.QtyAvailabile, r.Price.CustomerPrice) Then allRecorded = False
                                        End If
                                    Case ItemConditioned.Reward.ServiceItemApplications.ApplyPercent
                                        Dim totalAmount As Double = item.RelatedPurchasedItemsValue
                                        Dim disc As Double = (totalAmount / 100) * r.DiscountPercent * -1
                                        Dim cs As New CreateServiceParams(IDOrder, r.IDCatalogItem, 1, disc, disc, Currency.Info.ID) With {
                                            .Note = Translator.TranslateObject("Sleva ve výši") & " " & r.DiscountPercent.ToString("#0.00") & " (" & Translator.TranslateObject("akce") & " " & Name & ")"
                                        }
                                        itemID = OrderItem.Create(cs).ID
                                        If itemID > 0 Then
                                            ' For percent rewards, the recorded amount is disc,
                                            ' which is negative. The quantity passed is the scaled
                                            ' qty, while the line itself was created with quantity
                                            ' 1.
                                            If Not ApplyExhaustion(r, IDOrder, itemID, qty, item.QtyAvailabile, disc) Then allRecorded = False
                                        End If
                                End Select
                        End Select
                    Next
                End If
            Next

            Return allRecorded
        End Function

        ''' <summary>
        ''' Records one reward usage. It first obtains a new row ID from Database.Table.AddRow while
        ''' building the text, then updates that row with partner, promotion, reward, order, order
        ''' line, quantities and amount. It sets the flag columns to Prijato=1, Odmitnuto=0 and
        ''' DocasnyZaznam=0. It returns True once the update has run; any exception is logged and
        ''' gives False.
        ''' </summary>
        Public Shared Function ApplyExhaustion(Reward As ItemConditioned.Reward, IDOrder As Integer, IDOrderITem As Integer, Qty As Double, QtyPromoItem As Double, TotalAmount As Double) As Boolean
            Try
                Using cmd As New SQLCommand
                    Dim sql As String = ""
                    sql &= vbCrLf & "UPDATE     SKLAD_Produkty_Akce_SPEC_Cerpani    "
                    sql &= vbCrLf & "SET        Vlozeno = GetDate(), "
                    ' The partner ID is read three parent levels up from the reward. A Nothing
                    ' anywhere in that chain throws, which is caught and turns into False.
                    sql &= vbCrLf & "           ID_Partner=" & Reward.Parent.Parent.Parent.Params.IDPartner & ","
                    sql &= vbCrLf & "           ID_Akce=" & Reward.Parent.Parent.ID & ", "
                    sql &= vbCrLf & "           ID_Spec=" & Reward.Parent.ID & ", "
                    sql &= vbCrLf & "           ID_RewardItem=" & Reward.ID & ", "
                    sql &= vbCrLf & "           ID_Order=" & IDOrder & ", "
                    sql &= vbCrLf & "           ID_OrderItem=" & IDOrderITem & ", "
                    ' Double values go through ToSQLFormat, while integer IDs are concatenated as
                    ' they are.
                    sql &= vbCrLf & "           Qty=" & ToSQLFormat(Qty) & ", "
                    sql &= vbCrLf & "           QtyPromoItem=" & ToSQLFormat(QtyPromoItem) & ", "
                    sql &= vbCrLf & "           TotalAmount=" & ToSQLFormat(TotalAmount) & ", "
                    sql &= vbCrLf & "           Prijato=1, "
                    sql &= vbCrLf & "           Odmitnuto=0, "
                    sql &= vbCrLf & "           DocasnyZaznam=0 "
                    ' AddRow runs during string building, before the command executes, so a new
                    ' row exists even if the update below fails. Its result is the ID the WHERE
                    ' clause targets.
                    sql &= vbCrLf & "WHERE      ID=" & Database.Table.AddRow("SKLAD_Produkty_Akce_SPEC_Cerpani")
                    cmd.CommandText = sql
                    ' The affected-row count is not checked, so True is returned even if no row
                    ' matched.
                    cmd.ExecuteNonQuery()
                    Return True
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
            Return False
        End Function
    End Class
End Namespace
