' Defines the stock display settings and the stock records they list. Both types are Serializable
' and DataContract. Under data-contract serialization, only DataMember properties are written and
' read. The settings constructor creates an empty Stocks list before any values are loaded into
' it.
Imports System.Runtime.Serialization

Namespace Entities

    <Serializable>
    <DataContract>
    Public Class StockSettings

        Public Sub New()
            ' Stocks je nutné inicializovat, jinak aplikace padá na chybě, když se z RTEngine.ini načte jen hodnota MainStockID a ostatní
            ' vlastnosti jsou nastaveny na Nothing
            ' když je tato položka null, aplikace bez varování padá 
            Stocks = New List(Of Stock)
        End Sub

        <DataMember>
        Property MainStockID As Integer

        <DataMember>
        Property ViewDistributionStocks As Boolean

        <DataMember>
        Property ShowDeliveryTimes As Boolean

        <DataMember>
        Property OnStockAmountViewLimit As Double

        <DataMember>
        Property ShowCustomersBranchStocksOnly As Boolean

        ''' <summary>
        ''' This property and the one after it have no DataMember, so a data-contract round trip
        ''' does not carry them and leaves them False.
        ''' </summary>
        Property ShowStocksWithZeroAmount As Boolean

        Property ShowProductsOnOtherStocksAsAvailableForDeliveryInBasket As Boolean

        <DataMember>
        Property Stocks As List(Of Stock)

    End Class


    <Serializable>
    <DataContract()> Public Class Stock

        ''' <summary>
        ''' Sets all eight properties in parameter order. Stock has no parameterless constructor,
        ''' which DataContractSerializer does not require because it creates objects without running
        ''' a constructor.
        ''' </summary>
        Public Sub New(id As Integer, branchID As Integer, isMain As Boolean, name As String, shortName As String, tooltip As String, fictiveState As Double, isDistributive As Boolean)
            Me.ID = id
            Me.BranchID = branchID
            Me.IsMain = isMain
            Me.Name = name
            Me.ShortName = shortName
            Me.Tooltip = tooltip
            Me.FictiveState = fictiveState
            Me.IsDistributive = isDistributive
        End Sub

        <DataMember>
        Property ID As Integer

        <DataMember>
        Property BranchID As Integer

        <DataMember>
        Property IsMain As Boolean

        <DataMember>
        Property Name As String

        <DataMember>
        Property ShortName As String

        <DataMember>
        Property Tooltip As String

        <DataMember>
        Property FictiveState As Double

        <DataMember>
        Property IsDistributive As Boolean


    End Class


End Namespace
