' Plain data holders for payment methods, transport methods, transport surcharges, stocks,
' delivery times and personal pickups. Each list class wraps a public Items list and adds values
' derived from it: the default transport looked up by ID, surcharge totals, the fastest delivery
' hours, summed pickup amounts and a capped text form of those sums. DeliveryTimes reaches pickup
' amounts through each item's PersonalPickups, so its capped text matches that of PersonalPickups
' once the sums of all items are added together. DeliveryTimeItem marks its serializable members
' for data-contract serialization.
Imports System.Runtime.Serialization

Namespace Entities

    <Serializable>
    Public Class PaymentMethods
        ''' <summary>
        ''' The auto-property initializer creates the list at construction, so Items is not Nothing
        ''' unless a caller assigns Nothing through the setter.
        ''' </summary>
        Public Property Items() As New List(Of PaymentMethodItem)
        ''' <summary>
        ''' This is an enum value, not an ID into Items, and nothing here checks that any item in
        ''' Items has this Type.
        ''' </summary>
        Public Property DefaultPayment As Payments.PaymentMethods
    End Class

    Public Class PaymentMethodItem
        Public Property ID As Integer
        Public Property Type As Payments.PaymentMethods
        Public Property Name As String
        Public Property Price As Double
        Public Property IsVisible As Boolean
        Public Property IsRemovable As Boolean

        ''' <summary>
        ''' Only Type and Name are set, so ID and Price stay 0 and IsVisible and IsRemovable stay
        ''' False.
        ''' </summary>
        Public Sub New(type As Payments.PaymentMethods, name As String)
            Me.Type = type
            Me.Name = name
        End Sub

        ''' <summary>
        ''' Type is not set by this constructor and keeps its zero default.
        ''' </summary>
        Public Sub New(id As Integer, name As String, price As Double, isVisible As Boolean, isRemovable As Boolean)
            Me.ID = id
            Me.Name = name
            Me.Price = price
            Me.IsVisible = isVisible
            Me.IsRemovable = isRemovable
        End Sub
    End Class

    Public Class TransportMethods
        Public Property Items() As New List(Of TransportMethodItem)
        Public Property DefaultTransportID As Integer
        ''' <summary>
        ''' Find returns the first item whose ID matches, or Nothing when none does. For example,
        ''' with DefaultTransportID left at 0 and no item with ID 0, the result is Nothing. When IDs
        ''' repeat, the earliest item wins.
        ''' </summary>
        Public ReadOnly Property DefaultTransport As TransportMethodItem
            Get
                Return Items.Find(Function(x) x.ID = DefaultTransportID)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Each constructor sets only part of the properties, and none of them sets Price. Callers fill
    ''' the rest through the setters.
    ''' </summary>
    Public Class TransportMethodItem
        Public Property ID As Integer
        Public Property Name As String
        Public Property Description As String
        Public Property Type As Types
        Public Property Price As Price
        Public Property AdditionalPrice As Double
        Public Property IsVisible As Boolean
        Public Property IsRemovable As Boolean
        Public Property PaymentType As Orders.PaymentTypes
        Public Property DefaultPickupBranchID As Integer
        Public Property DefaultPickupBranchName As String
        Public Property IsPickupBranchLocked As Boolean

        Public Sub New(id As Integer, name As String, type As Types)
            Me.ID = id
            Me.Name = name
            Me.Type = type
            ' Each constructor without branch arguments stores -1 here and unlocks the branch, so
            ' those items agree on the no-branch values.
            Me.DefaultPickupBranchID = -1
            Me.IsPickupBranchLocked = False
        End Sub

        Public Sub New(id As Integer, name As String, type As Types, additionalPrice As Double, isVisible As Boolean)
            Me.ID = id
            Me.Name = name
            Me.Type = type
            Me.AdditionalPrice = additionalPrice
            Me.IsVisible = isVisible
            Me.DefaultPickupBranchID = -1
            Me.IsPickupBranchLocked = False
        End Sub

        Public Sub New(id As Integer, name As String, type As Types, additionalPrice As Double, isVisible As Boolean, isRemovable As Boolean)
            Me.ID = id
            Me.Name = name
            Me.Type = type
            Me.AdditionalPrice = additionalPrice
            Me.IsVisible = isVisible
            Me.IsRemovable = isRemovable
            Me.DefaultPickupBranchID = -1
            Me.IsPickupBranchLocked = False
        End Sub

        Public Sub New(id As Integer, name As String, description As String, type As Types, paymentType As Orders.PaymentTypes)
            Me.ID = id
            Me.Name = name
            Me.Description = description
            Me.Type = type
            Me.PaymentType = paymentType
            Me.DefaultPickupBranchID = -1
            Me.IsPickupBranchLocked = False
        End Sub

        ''' <summary>
        ''' This is the only constructor that takes branch data, and it stores the given ID, name
        ''' and lock flag unchanged.
        ''' </summary>
        Public Sub New(id As Integer, name As String, description As String, type As Types, paymentType As Orders.PaymentTypes, defaultPickupBranchID As Integer, defaultPickupBranchName As String, isPickupBranchLocked As Boolean)
            Me.ID = id
            Me.Name = name
            Me.Description = description
            Me.Type = type
            Me.PaymentType = paymentType
            Me.DefaultPickupBranchID = defaultPickupBranchID
            Me.DefaultPickupBranchName = defaultPickupBranchName
            Me.IsPickupBranchLocked = isPickupBranchLocked
        End Sub

        ''' <summary>
        ''' The Description attributes carry display text for each member. Values start at 1, so a
        ''' field of this type that was never set holds 0, which matches no member.
        ''' </summary>
        Public Enum Types
            <System.ComponentModel.Description("<-Bez odběrného místa->")>
            Standard = 1
            <System.ComponentModel.Description("Zásilkovna")>
            Zasilkovna = 2
            <System.ComponentModel.Description("Osobní odběr")>
            PersonalPick = 3
            <System.ComponentModel.Description("Balíkovna")>
            Balikovna = 4
            <System.ComponentModel.Description("DPD")>
            DPD = 5
            <System.ComponentModel.Description("PPL")>
            PPL = 6
            <System.ComponentModel.Description("InPost")>
            InPost = 7
            <System.ComponentModel.Description("Balík na poštu")>
            BalikNaPostu = 8
        End Enum
    End Class

    Public Class TransportSurcharges
        Public Property Items() As New List(Of TransportSurchargeItem)

        ''' <summary>
        ''' This adds up the stored net prices in list order and returns 0.0 for an empty list. No
        ''' VAT is computed here.
        ''' </summary>
        Public ReadOnly Property TotalPriceInCurrency As Double
            Get
                Dim total As Double = 0.0

                For Each transportSurchargeItem In Items
                    total = total + transportSurchargeItem.PriceInCurrency
                Next

                Return total
            End Get
        End Property

        ''' <summary>
        ''' This is a separate sum of the stored gross prices. It agrees with the net total only as
        ''' far as the items were built with matching pairs.
        ''' </summary>
        Public ReadOnly Property TotalPriceInCurrencyWithVAT As Double
            Get
                Dim total As Double = 0.0

                For Each transportSurchargeItem In Items
                    total = total + transportSurchargeItem.PriceInCurrencyWithVAT
                Next

                Return total
            End Get
        End Property

    End Class

    Public Class TransportSurchargeItem
        Public Property ID As Integer
        Public Property ServiceID As Integer
        Public Property Name As String
        Public Property PriceInCurrency As Double
        Public Property PriceInCurrencyWithVAT As Double

        ''' <summary>
        ''' Both prices are taken as given, and no relation between them is enforced.
        ''' </summary>
        Public Sub New(id As Integer, serviceID As Integer, name As String, priceInCurrency As Double, priceInCurrencyWithVAT As Double)
            Me.ID = id
            Me.ServiceID = serviceID
            Me.Name = name
            Me.PriceInCurrency = priceInCurrency
            Me.PriceInCurrencyWithVAT = priceInCurrencyWithVAT
        End Sub
    End Class

    Public Class Stocks
        Public Property Items() As New List(Of StockItem)
    End Class

    Public Class StockItem
        Public Property ID As Integer
        Public Property Name As String
        Public Property ShortName As String

        Public Sub New(id As Integer, name As String, shortName As String)
            Me.ID = id
            Me.Name = name
            Me.ShortName = shortName
        End Sub
    End Class

    <Serializable>
    Public Class DeliveryTimes
        Public Property Items() As New List(Of DeliveryTimeItem)

        ''' <summary>
        ''' This returns the smallest DeliveryToTimeHours. For items with 48, 24 and 72 hours it
        ''' returns 24. An empty list leaves the start value, so the result is Int32.MaxValue rather
        ''' than 0.
        ''' </summary>
        Public ReadOnly Property GetFastersHours As Integer
            Get
                Dim fastestHours As Integer = Int32.MaxValue

                For Each item In Items
                    If item.DeliveryToTimeHours < fastestHours Then
                        fastestHours = item.DeliveryToTimeHours
                    End If
                Next

                Return fastestHours
            End Get
        End Property

        ''' <summary>
        ''' This sums the pickup totals of all items, skipping items whose PersonalPickups is
        ''' Nothing. A limit of 0 gives an empty string. Limits of 5, 10 and 100 give "&gt; N" only
        ''' when the sum is strictly greater, and any other limit gives the plain sum. For example,
        ''' totals 3 and 4 make 7, which shows as "&gt; 5" with limit 5 and as "7" with limit 10.
        ''' </summary>
        Public Function GetLimitedAmount(limit As Double) As String
            Dim sum = 0.0

            For Each item In Items
                If item.PersonalPickups IsNot Nothing Then
                    sum = sum + item.PersonalPickups.GetTotalAmount
                End If
            Next

            If limit = 0 Then
                Return ""
            ElseIf limit = 5 Then
                If sum > 5 Then
                    Return "> 5"
                Else
                    Return sum.ToString()
                End If
            ElseIf limit = 10 Then
                If sum > 10 Then
                    Return "> 10"
                Else
                    Return sum.ToString()
                End If
            ElseIf limit = 100 Then
                If sum > 100 Then
                    Return "> 100"
                Else
                    Return sum.ToString()
                End If
            End If

            ' ToString uses the current culture, so a fractional sum such as 2.5 is formatted with
            ' the locale's decimal separator.
            Return sum.ToString()
        End Function

    End Class

    <Serializable>
    <DataContract>
    Public Class DeliveryTimeItem
        ''' <summary>
        ''' The duplicate flags start False and the grouped IDs start as an empty list.
        ''' Data-contract deserialization does not run constructors, so on that path these values
        ''' come only from the serialized data.
        ''' </summary>
        Public Sub New(productID As Integer, isAlternative As Boolean)
            Me.ProductID = productID
            Me.IsAlternative = isAlternative
            Me.IsDuplicate = False
            Me.IsCheckedForDuplicates = False
            Me.GroupedProductIDs = New List(Of Integer)
        End Sub

        <DataMember>
        Public Property ProductID As Integer
        <DataMember>
        Public Property GroupedProductIDs As List(Of Integer)
        ''' <summary>
        ''' State has no DataMember attribute, so data-contract serialization leaves it out, and it
        ''' is not restored on deserialization.
        ''' </summary>
        Public Property State As States
        <DataMember>
        Public Property DeliveryToTimeText As String
        <DataMember>
        Public Property DeliveryToTimeHours As Integer
        <DataMember>
        Public Property OrderToTimeText As String
        <DataMember>
        Public Property IsAlternative As Boolean
        <DataMember>
        Public Property IsDuplicate As Boolean
        <DataMember>
        Public Property IsCheckedForDuplicates As Boolean
        <DataMember>
        Public Property PersonalPickups As PersonalPickups

        ''' <summary>
        ''' A State that was never set holds 0, which is none of these members.
        ''' </summary>
        Public Enum States
            Red = 1
            Yellow = 2
            GreenYellow = 3
            Green = 4
            Orange = 5
        End Enum
    End Class

    <Serializable>
    Public Class PersonalPickups
        Public Property Items() As New List(Of PersonalPickupItem)

        ''' <summary>
        ''' Only items flagged IsUsableForSum count toward the total, and an empty list gives 0.0.
        ''' </summary>
        Public ReadOnly Property GetTotalAmount As Double
            Get
                Dim total = 0.0

                For Each item In Items
                    If item.IsUsableForSum Then
                        total = total + item.Amount
                    End If
                Next

                Return total
            End Get
        End Property

        ''' <summary>
        ''' This merges the incoming items by ID. An unseen ID is appended. A matching ID adds its
        ''' Amount to the first existing item with that ID, except that an incoming ID of -1 flagged
        ''' usable for the sum is appended as its own entry. Because the check runs against the
        ''' growing Items list, two incoming items with the same new ID 7 (amounts 2 and 3) give one
        ''' entry: the first is appended and the second raises its Amount to 5.
        ''' </summary>
        Public Sub AddWithoutDuplicates(personalPickups As PersonalPickups)
            For Each pp In personalPickups.Items
                If Items.Exists(Function(x) x.ID = pp.ID) Then
                    If pp.ID = -1 And pp.IsUsableForSum Then
                        Items.Add(pp)
                    Else
                        Items.Find(Function(x) x.ID = pp.ID).Amount += pp.Amount
                    End If
                Else
                    Items.Add(pp)
                End If
            Next
        End Sub

        ''' <summary>
        ''' This applies the same capping rules as DeliveryTimes.GetLimitedAmount, but to this
        ''' collection's own usable total.
        ''' </summary>
        Public Function GetLimitedAmount(limit As Double) As String
            Dim sum = Me.GetTotalAmount

            If limit = 0 Then
                Return ""
            ElseIf limit = 5 Then
                If sum > 5 Then
                    Return "> 5"
                Else
                    Return sum.ToString()
                End If
            ElseIf limit = 10 Then
                If sum > 10 Then
                    Return "> 10"
                Else
                    Return sum.ToString()
                End If
            ElseIf limit = 100 Then
                If sum > 100 Then
                    Return "> 100"
                Else
                    Return sum.ToString()
                End If
            End If

            Return sum.ToString()
        End Function

    End Class

End Namespace
