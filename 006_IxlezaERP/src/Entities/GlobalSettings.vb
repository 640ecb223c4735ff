Namespace Entities

    Public Class RedirectUrl
#Region " Properties "
        ''' <summary> 
        ''' UNIQUE IDENTIFIER 
        ''' </summary>
        ''' <value>System.Int32</value>
        Public Property ID As Int32
        ''' <summary> 
        ''' MAX LENGHT 255
        ''' </summary>
        ''' <value>System.String</value>
        Public Property Name As String
        ''' <summary> 
        ''' MAX LENGHT 255
        ''' </summary>
        ''' <value>System.String</value>
        Public Property UrlFrom As String
        ''' <summary> 
        ''' MAX LENGHT 255
        ''' </summary>
        ''' <value>System.String</value>
        Public Property UrlTo As String
        ''' <summary> 
        ''' 0=Permanent, 1=Temporary
        ''' </summary>
        ''' <value>System.Int32</value>
        Public Property Type As Int32
#End Region

        ''' <summary>
        ''' urlFrom and urlTo are both strings, so swapping them still compiles. The type value is
        ''' not checked against 0 or 1.
        ''' </summary>
        Public Sub New(id As Integer, name As String, urlFrom As String, urlTo As String, type As Integer)
            Me.ID = id
            Me.Name = name
            Me.UrlFrom = urlFrom
            Me.UrlTo = urlTo
            Me.Type = type
        End Sub

    End Class
    ''' <summary>
    ''' Every flag defaults to False, so a new instance enables no search method until values are
    ''' set.
    ''' </summary>
    Public Class SearchSettings
        Public Property DefaultSearchMethodB2C As Search.SearchTypes
        Public Property DefaultSearchMethodB2B As Search.SearchTypes
        Public Property NumberEnabledB2C As Boolean
        Public Property NumberEnabledB2B As Boolean
        Public Property VINEnabledB2C As Boolean
        Public Property VINEnabledB2B As Boolean
        Public Property KBAEnabledB2C As Boolean
        Public Property KBAEnabledB2B As Boolean
        Public Property VehicleEnabledB2C As Boolean
        Public Property VehicleEnabledB2B As Boolean
        Public Property AllstarEnabledB2C As Boolean
        Public Property AllstarEnabledB2B As Boolean
        Public Property FulltextEnabledB2C As Boolean
        Public Property FulltextEnabledB2B As Boolean
        Public Property IsSmartSearchB2CEnabled As Boolean
        Public Property IsSmartSearchB2BEnabled As Boolean
        Public Property SmartSearchDefaultLanguage As Global.Ixleza.ElvaLia.Culture.Languages
    End Class

    ''' <summary>
    ''' Every switch defaults to False, so a new instance filters nothing out.
    ''' </summary>
    Public Class PerformanceOptimization
        ''' <summary> 
        ''' Do not load products with archivation groups
        ''' </summary>
        ''' <value>System.Boolean</value>
        Public Property RemoveProductsWithGroupArchivation As Boolean
        ''' <summary> 
        ''' Do not load products with archivated products
        ''' </summary>
        ''' <value>System.Boolean</value>
        Public Property RemoveProductsWithProductArchivation As Boolean
        ''' <summary> 
        ''' Do not load products with suppliers that are hidden on eshop
        ''' </summary>
        ''' <value>System.Boolean</value>
        Public Property RemoveSuppliersHiddenOnEshop As Boolean
        ''' <summary> 
        ''' Do not load products with archived suppliers
        ''' </summary>
        ''' <value>System.Boolean</value>
        Public Property RemoveArchivedSuppliers As Boolean
    End Class

    Public Class DeliveryTimesAppearance

        ''' <summary>
        ''' Starts as an empty list, so Serialize works on a new instance and writes an empty list
        ''' element.
        ''' </summary>
        Public Property TimeStates As List(Of DeliveryTimesAppearanceTimeStateItem) = New List(Of DeliveryTimesAppearanceTimeStateItem)

        Public Function Serialize() As String
            ' Uses the runtime type, so a derived class also writes its own members. A
            ' StringWriter makes the XML declaration say utf-16.
            Dim s As New Xml.Serialization.XmlSerializer(Me.GetType())
            Using sw As New IO.StringWriter
                s.Serialize(sw, Me)
                Return sw.ToString
            End Using
        End Function

    End Class

    Public Class DeliveryTimesAppearanceTimeStateItem
        ''' <summary>
        ''' Delivery presented if delivery time is less than value, example 24
        ''' </summary>
        ''' <value>System.Int32</value>
        <Xml.Serialization.XmlAttribute>
        Public Property DeliveryToHours As Integer
        ''' <summary>
        ''' State of delivery time, example dtiForPick
        ''' </summary>
        ''' <value>DeliveryTimeItem.States</value>
        <Xml.Serialization.XmlAttribute>
        Public Property State As Global.Ixleza.ERP.Entities.DeliveryTimeItem.States

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to rebuild this item from saved
        ''' XML, so this empty one must stay.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(ByVal deliveryToHours As Integer, ByVal state As Global.Ixleza.ERP.Entities.DeliveryTimeItem.States)
            Me.DeliveryToHours = deliveryToHours
            Me.State = state
        End Sub
    End Class

    Public Class AllowedStocksToShow

        ''' <summary>
        ''' Starts as an empty list, so Serialize works on a new instance and writes an empty list
        ''' element.
        ''' </summary>
        Public Property AllowedStocks As List(Of AllowedStocksToShowItem) = New List(Of AllowedStocksToShowItem)

        Public Function Serialize() As String
            ' Uses the runtime type, so a derived class also writes its own members. A
            ' StringWriter makes the XML declaration say utf-16.
            Dim s As New Xml.Serialization.XmlSerializer(Me.GetType())
            Using sw As New IO.StringWriter
                s.Serialize(sw, Me)
                Return sw.ToString
            End Using
        End Function

    End Class

    Public Class AllowedStocksToShowItem
        ''' <summary>
        ''' Specifies which stocks will be displayed in Edit stocks. List because of Dist.mkt stocks
        ''' </summary>
        ''' <value>System.Collections.Generic.List(Of System.Int32)</value>
        <Xml.Serialization.XmlAttribute>
        Public Property StocksId As List(Of Integer)
        ''' <summary>
        ''' Customer name for certain view of stocks
        ''' </summary>
        ''' <value>System.String</value>
        <Xml.Serialization.XmlAttribute>
        Public Property Name As String
        ''' <summary>
        ''' Option in ui: when is checked, stock option cannot be modified
        ''' </summary>
        ''' <value>System.Boolean</value>
        <Xml.Serialization.XmlAttribute>
        Public Property StackDisplayOption As Boolean
        ''' <summary>
        ''' Specifies which option of stock state is active
        ''' </summary>
        ''' <value>AllowedStocksToShowItem.StockType</value>
        <Xml.Serialization.XmlAttribute>
        Public Property Type As StockType

        ''' <summary>
        ''' XmlSerializer writes enum values by member name, so renaming a member makes already
        ''' saved XML unreadable. Without explicit values Main=0, Custom=1 and Distribution=2.
        ''' </summary>
        Public Enum StockType
            Main
            Custom
            Distribution
        End Enum

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to rebuild this item from saved
        ''' XML, so this empty one must stay.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(ByVal name As String, ByVal stackDisplayOption As Boolean, ByVal type As StockType, stocksIds As List(Of Integer))
            Me.Name = name
            Me.StackDisplayOption = stackDisplayOption
            ' The caller's list is stored as is, not copied, so later changes to it show up here.
            Me.StocksId = stocksIds
            Me.Type = type
        End Sub
    End Class

    Public Class GlobalSettingTimeRange
        Public Property SET_ID As Int32
        ''' <summary>
        ''' Hours and minutes are stored as given; no range is enforced here.
        ''' </summary>
        Public Property TimeFromHour As Int32
        Public Property TimeFromMinute As Int32
        Public Property TimeToHour As Int32
        Public Property TimeToMinute As Int32
        Public Property Valid_PO As Boolean
        Public Property Valid_UT As Boolean
        Public Property Valid_ST As Boolean
        Public Property Valid_CT As Boolean
        Public Property Valid_PA As Boolean
        Public Property Valid_SO As Boolean
        Public Property Valid_NE As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' All arguments of one kind share a type, so swapping hour and minute or two flags still
        ''' compiles. Keep the order in step with the property order.
        ''' </summary>
        Public Sub New(sET_ID As Integer, timeFromHour As Integer, timeFromMinute As Integer, timeToHour As Integer, timeToMinute As Integer, valid_PO As Boolean, valid_UT As Boolean, valid_ST As Boolean, valid_CT As Boolean, valid_PA As Boolean, valid_SO As Boolean, valid_NE As Boolean)
            Me.SET_ID = sET_ID
            Me.TimeFromHour = timeFromHour
            Me.TimeFromMinute = timeFromMinute
            Me.TimeToHour = timeToHour
            Me.TimeToMinute = timeToMinute
            Me.Valid_PO = valid_PO
            Me.Valid_UT = valid_UT
            Me.Valid_ST = valid_ST
            Me.Valid_CT = valid_CT
            Me.Valid_PA = valid_PA
            Me.Valid_SO = valid_SO
            Me.Valid_NE = valid_NE
        End Sub
    End Class

End Namespace
