' Defines serializable data-contract mirrors of user settings, stock settings and stock records,
' each filled from the matching type in the Entities namespace. The UserSettings copy constructor
' copies its scalar fields and builds a nested StockSettings. That StockSettings maps each source
' stock to a new Stock. The parameterless constructors leave the default values in place.
Imports Ixleza.ElvaLia.Culture
Imports System.Runtime.Serialization

Namespace Entities.WS
	<DataContract(Name:="UserSettings")>
	Public Class UserSettings
#Region "Data Members"
		<DataMember()>
		Public Property ID As Integer = -1
		<DataMember()>
		Public Property HeadquatersID As Integer
		<DataMember()>
		Public Property ParentID As Integer
		<DataMember()>
		Public Property ParentBranchID As Integer
		<DataMember()>
		Public Property BranchID As Integer
		<DataMember()>
		Public Property FirstName As String
		<DataMember()>
		Public Property LastName As String
		<DataMember()>
		Public Property CompanyName As String
		<DataMember()>
		Public Property PreferredLanguage As Languages = Languages._NA
		<DataMember()>
		Public Property CurrencyID As Integer
		<DataMember()>
		Public Property CurrencyCode As String
		<DataMember()>
		Public Property CurrencyFormatMask As String
		<DataMember()>
		Public Property CurrencyExchangeRate As Double

		<DataMember()>
		Public Property DefaultCurrencyID As Integer
		<DataMember()>
		Public Property DefaultCurrencyCode As String
		<DataMember()>
		Public Property DefaultCurrencyFormatMask As String

		<DataMember()> Public Property StockSettings As StockSettings

#End Region

		Public Sub New()

		End Sub

		''' <summary>
		''' Reads every property of the argument directly, so the argument must not be Nothing, or
		''' the first read throws a NullReferenceException.
		''' </summary>
		Public Sub New(userSettings As Entities.UserSettings)
			ID = userSettings.ID
			HeadquatersID = userSettings.HeadquatersID
			ParentID = userSettings.ParentID
			ParentBranchID = userSettings.ParentBranchID
			BranchID = userSettings.BranchID
			FirstName = userSettings.FirstName
			LastName = userSettings.LastName
			CompanyName = userSettings.CompanyName
			PreferredLanguage = userSettings.PreferredLanguage
			CurrencyID = userSettings.CurrencyID
			CurrencyCode = userSettings.CurrencyCode
			CurrencyFormatMask = userSettings.CurrencyFormatMask
			CurrencyExchangeRate = userSettings.CurrencyExchangeRate
			DefaultCurrencyID = userSettings.DefaultCurrencyID
			DefaultCurrencyCode = userSettings.DefaultCurrencyCode
			DefaultCurrencyFormatMask = userSettings.DefaultCurrencyFormatMask

			' A StockSettings is created even when the source has none; in that case its fields
			' keep their defaults and its Stocks is Nothing.
			StockSettings = New StockSettings(userSettings.StockSettings)
		End Sub
	End Class

	<DataContract(Name:="StockSettings")>
	Public Class StockSettings
#Region "Data Members"
		<DataMember()> Public Property MainStockID As Integer
		<DataMember()> Public Property ViewDistributionStocks As Boolean
		<DataMember()> Public Property ShowDeliveryTimes As Boolean
		<DataMember()> Public Property OnStockAmountViewLimit As Double
		<DataMember()> Public Property ShowCustomersBranchStocksOnly As Boolean
		<DataMember()> Public Property Stocks As List(Of Stock)
#End Region
		''' <summary>
		''' Starts with an empty list, so Stocks is never Nothing after this constructor.
		''' </summary>
		Public Sub New()
			Stocks = New List(Of Stock)
		End Sub

		''' <summary>
		''' A Nothing argument leaves every member at its default, and Stocks stays Nothing because
		''' only the parameterless constructor creates the list.
		''' </summary>
		Public Sub New(ByVal stockSettings As Entities.StockSettings)
			If stockSettings IsNot Nothing Then
				MainStockID = stockSettings.MainStockID
				ViewDistributionStocks = stockSettings.ViewDistributionStocks
				ShowDeliveryTimes = stockSettings.ShowDeliveryTimes
				OnStockAmountViewLimit = stockSettings.OnStockAmountViewLimit
				ShowCustomersBranchStocksOnly = stockSettings.ShowCustomersBranchStocksOnly
				' Builds a fresh list of fresh Stock objects, so adding or removing items here
				' leaves the source list unchanged. The source Stocks must not be Nothing, and any
				' Nothing element becomes a Stock with default values.
				Stocks = stockSettings.Stocks.Select(Function(x) New Stock(x)).ToList()
			End If
		End Sub

	End Class

	<DataContract(Name:="Stock")>
	Public Class Stock
#Region "Data Members"
		<DataMember()> Public Property ID As Integer
		<DataMember()> Public Property BranchID As Integer
		<DataMember()> Public Property IsMain As Boolean
		<DataMember()> Public Property Name As String
		<DataMember()> Public Property ShortName As String
		<DataMember()> Public Property Tooltip As String
		<DataMember()> Public Property FictiveState As Double
		<DataMember()> Public Property IsDistributive As Boolean
#End Region

		Public Sub New()

		End Sub

		''' <summary>
		''' A Nothing argument gives a Stock with zero IDs, False flags and Nothing strings.
		''' </summary>
		Public Sub New(ByVal stockItem As Entities.Stock)
			If stockItem IsNot Nothing Then
				ID = stockItem.ID
				BranchID = stockItem.BranchID
				IsMain = stockItem.IsMain
				Name = stockItem.Name
				ShortName = stockItem.ShortName
				Tooltip = stockItem.Tooltip
				FictiveState = stockItem.FictiveState
				IsDistributive = stockItem.IsDistributive
			End If
		End Sub

	End Class
End Namespace
