' Models promotion rewards that have been released against orders. Each ExhaustedItem is an
' immutable record tying a partner, promotion, promotion item, reward and order item to a quantity
' and a reward amount. ExhaustedItems is an integer-keyed sorted list of these records, and it
' adds a totalling lookup that scans every record for a given reward ID.
Namespace Marketing.Promotions

    ''' <summary> Uvolněná položka v rámci odměňování </summary>
    Public Class ExhaustedItem

#Region "Property"
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property CreationDate As Date
        Public ReadOnly Property IDPartner As Integer
        Public ReadOnly Property IDPromotion As Integer
        Public ReadOnly Property IDPromotionItem As Integer
        Public ReadOnly Property IDPromotionItemReward As Integer
        Public ReadOnly Property IDOrder As Integer
        Public ReadOnly Property IDOrderItem As Integer
        Public ReadOnly Property Accepted As Boolean
        Public ReadOnly Property Refused As Boolean
        Public ReadOnly Property Temporary As Boolean
        Public ReadOnly Property Qty As Double = 0
        Public ReadOnly Property QtyPromoItem As Integer = 0
        Public ReadOnly Property RewardAmount As Double = 0
#End Region

#Region "Constructor"
        ''' <summary>
        ''' Every property is ReadOnly, so this constructor is the only place values are set, and it
        ''' always overwrites the zero initialisers on Qty, QtyPromoItem and RewardAmount.
        ''' </summary>
        Public Sub New(ID As Integer, CreationDate As Date, IDPartner As Integer, IDPromotion As Integer,
                       IDPromotionItem As Integer, IDPromotionItemReward As Integer, IDOrder As Integer,
                       IDOrderItem As Integer, Accepted As Boolean, Refused As Boolean, Temporary As Boolean,
                       Qty As Double, QtyPromoItem As Integer, RewardAmount As Double)
            Me._ID = ID
            Me._CreationDate = CreationDate
            Me._IDPartner = IDPartner
            Me._IDPromotion = IDPromotion
            Me._IDPromotionItem = IDPromotionItem
            Me._IDPromotionItemReward = IDPromotionItemReward
            Me._IDOrder = IDOrder
            Me._IDOrderItem = IDOrderItem
            Me._Accepted = Accepted
            Me._Refused = Refused
            Me._Temporary = Temporary
            Me._Qty = Qty
            Me._QtyPromoItem = QtyPromoItem
            Me._RewardAmount = RewardAmount
        End Sub
#End Region


    End Class

    ' Uvolněná sleva, odměna, slevový kupón v rámci odměňování podle promoakce
    Public Class ExhaustedItems
        Inherits SortedList(Of Integer, ExhaustedItem)


#Region "Property"
        ''' <summary>
        ''' The argument is a reward ID compared with IDPromotionItemReward, not a list key, and all
        ''' records are scanned one by one. Example: amounts 10 and 2.5 for reward 5 and 4 for
        ''' reward 7 give 12.5 for ID 5, and an ID with no records gives 0.
        ''' </summary>
        Default ReadOnly Property TotalAmountByReward(IDReward As Integer) As Double
            Get
                Dim res As Double = 0
                For Each item As ExhaustedItem In Me.Values
                    If item.IDPromotionItemReward = IDReward Then
                        res += item.RewardAmount
                    End If
                Next
                Return res
            End Get
        End Property
#End Region
    End Class

End Namespace
