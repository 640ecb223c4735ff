' Holds the six values that identify one delivery recipient and builds a string key from them.
Namespace Transportation
	''' <summary>
	''' Třída obsahující vlastnosti a metody, které řeší jednoznačnost doručení
	''' </summary>
	Public Class UniqueRecipient

		#Region "Constructor"
		''' <summary>
		''' Leaves every ID at -1 and IsInterBranch False until the properties are set.
		''' </summary>
		Public Sub New()

		End Sub

		Public Sub New(WarehouseID As Integer, TransportID As Integer, IsInterBranch As Boolean, PartnerID As Integer, PartnerBranchID As Integer, SeparatedOrderID As Integer)
			Me.WarehouseID = WarehouseID
			Me.TransportID = TransportID
			Me.IsInterBranch = IsInterBranch
			Me.PartnerID = PartnerID
			Me.PartnerBranchID = PartnerBranchID
			Me.SeparatedOrderID = SeparatedOrderID
		End Sub
#End Region

#Region "Prop"
		Public Property WarehouseID As Integer = -1
		Public Property TransportID As Integer = -1
		Public Property IsInterBranch As Boolean = False
		Public Property PartnerID As Integer = -1
		Public Property PartnerBranchID As Integer = -1
		Public Property SeparatedOrderID As Integer = -1
		''' <summary>
		''' Rebuilt on each read, so it follows later property changes.
		''' </summary>
		Public ReadOnly Property Key As String
			Get
				Return MakeUniqueRecipientKey(WarehouseID, TransportID, IsInterBranch, PartnerID, PartnerBranchID, SeparatedOrderID)
			End Get
		End Property
#End Region

#Region "Static methods"
		Public Overloads Shared Function MakeUniqueRecipientKey(WarehouseID As Integer, TransportID As Integer, IsInterBranch As Boolean, PartnerID As Integer, PartnerBranchID As Integer, SeparatedOrderID As Integer) As String
			' Joins the values with underscores and writes IsInterBranch as 1 or 0; for example 3,
			' 12, True, 45, -1, -1 gives 3_12_1_45_-1_-1, and equal values always give equal keys.
			Return WarehouseID & "_" & TransportID & "_" & If(IsInterBranch, 1, 0) & "_" & PartnerID & "_" & PartnerBranchID & "_" & SeparatedOrderID
		End Function
#End Region

	End Class
End Namespace
