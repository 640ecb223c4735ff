' Defines the JSON data shapes for catalog items and for checking items by ID. A catalog item
' gathers product identity, a price, stock per warehouse, deposits, OE codes, notes and barcodes.
' Each of these types derives from APIObject, so its JSON runs through that converter. A check
' request lists item IDs, and its response pairs each requested ID with the catalog item found,
' from which SuccessRatio derives a percentage.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Newtonsoft.Json
Imports Ixleza.ElvaLia.Culture

Namespace Catalogs

#Region "Item"

    ''' <summary>
    ''' Complete catalog item information
    ''' </summary>
    Public NotInheritable Class CatalogItem : Inherits APIObject


        ''' <summary>
        ''' The key that ItemCheckingByID.RequestItem refers to as the ID of the catalog item.
        ''' </summary>
        Property ID As Integer


        ''' <summary>
        ''' Set false if item is down form Catalog
        ''' </summary>
        Property Valid As Boolean


        Property ItemType As ItemTypes


        Property ProductPrefix As String
        Property ProductCode As String
        Property ProductBrand As String
        Property ProductName As String
        Property ProductDescription As String
        Property Price As CatalogItemPrice


        ''' <summary>
        ''' Actual availability in main warehouse
        ''' </summary>
        Property QtyAvailableMain As Double


        ''' <summary>
        ''' Actual availability in production warehouse
        ''' </summary>
        Property QtyAvailableProduction As Double


        ''' <summary>
        ''' Actual availability in other warehouse
        ''' </summary>
        Property QtyAvailableOther As List(Of CatalogItemAvailabilty) = New List(Of CatalogItemAvailabilty)


        ''' <summary>
        ''' Count of item you can get from supplier
        ''' </summary>
        Property QtyAvailableSupplier As Double


        Property QtyPackage As Double
        Property QtyMinimal As Double
        Property QtyMultiply As Double


        Property BaseUnit As Units

        ''' <summary>
        ''' Collections start as empty lists, so a new item can be filled with Add without a null
        ''' check.
        ''' </summary>
        Property Deposits As List(Of CatalogItemDeposit) = New List(Of CatalogItemDeposit)
        Property OECodes As List(Of CatalogItemOECode) = New List(Of CatalogItemOECode)

        Property Notes As List(Of String) = New List(Of String)
        Property BarCodes As List(Of String) = New List(Of String)
        Property InstrastatCode As String
        Property WeightKg As Double

        Property ReturnNote As String = ""

    End Class

    Public NotInheritable Class CatalogItemAvailabilty : Inherits APIObject

        Property IDWarehouse As Integer
        Property WarehouseName As String
        Property Qty As Double

    End Class


    Public NotInheritable Class CatalogItemDeposit : Inherits APIObject

        Property Type As DepositTypes
        Property Code As String
        Property Brand As String
        Property Qty As Double
        Property Name As String
        ''' <summary>
        ''' A new deposit starts with its own empty price object rather than Nothing.
        ''' </summary>
        Property Price As CatalogItemPrice = New CatalogItemPrice

    End Class


    Public NotInheritable Class CatalogItemOECode : Inherits APIObject

        Property Code As String
        Property Manufacturer As String

    End Class


    Public NotInheritable Class CatalogItemPrice : Inherits APIObject

        Property UnitPrice As Double
        Property Discount As Double
        Property UnitPriceRetail As Double
        Property Note As String

        ''' <summary>
        ''' Reliability starts at NoInformation and Currency at _unknown, so an unset price is
        ''' marked explicitly rather than taking the enums' zero value.
        ''' </summary>
        Property Reliability As CatalogItemPriceReliability = CatalogItemPriceReliability.NoInformation
        Property ReliabilityOverQty As Double = 0

        Property Valid As Boolean
        Property Currency As Currencies = Currencies._unknown

    End Class

#End Region


#Region "Item checking by ID"

    Namespace ItemCheckingByID

        Public NotInheritable Class Request : Inherits Catalogs.Request

            ''' <summary>
            ''' Items is marked Required and MinCount(1) for request validation; each entry carries
            ''' only a catalog item ID.
            ''' </summary>
            <Required>
            <MinCount(1)>
            Property Items As List(Of RequestItem) = New List(Of RequestItem)

        End Class


        Public Class RequestItem : Inherits APIObject

            <DisplayName("ID of the catalog item")>
            Property ID As Integer

        End Class


        Public NotInheritable Class Response : Inherits Ixleza.Core.API.Response

            Property Items As List(Of ResponseItem) = New List(Of ResponseItem)


            ''' <summary>
            ''' Percentage of response items whose catalog item has Valid set, computed in floating
            ''' point: 4 items with 3 valid give (100 / 4) * 3 = 75, and 3 items with 2 valid give
            ''' about 66.67.
            ''' </summary>
            Public ReadOnly Property SuccessRatio As Double
                Get
                    Dim allItemsCount As integer = 0
                    Dim validItemsCount As integer = 0
                    For Each ri As ResponseItem In Items
                        allItemsCount += 1
                        If ri.ResponseItem.Valid = True Then validItemsCount += 1
                    Next

                    ' An empty Items list yields 0 instead of dividing by zero.
                    If allItemsCount > 0 Then
                        Return (100 / allItemsCount) * validItemsCount
                    Else
                        Return 0
                    End If
                End Get
            End Property

        End Class


        Public NotInheritable Class ResponseItem : Inherits APIObject

            ''' <summary>
            ''' RequestItem echoes the ID asked for, and ResponseItem holds the catalog item whose
            ''' Valid flag SuccessRatio counts.
            ''' </summary>
            Property RequestItem As RequestItem
            Property ResponseItem As CatalogItem

        End Class

    End Namespace

#End Region


End Namespace
