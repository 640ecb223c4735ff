Namespace Catalogs.Products
    <Serializable>
    Public Class CatalogItemAvailabilityInternal : Inherits CatalogItemAvailability
        ''' <summary>
        ''' The constructor shown overwrites every initializer, so -1 and the empty string only
        ''' remain if a caller passes them in.
        ''' </summary>
        Public ReadOnly Property ID As Integer = -1
        Public ReadOnly Property IDBranch As Integer = -1
        Public ReadOnly Property Name As String = ""
        ''' <summary>
        ''' NameEshop and Qty stay writable after construction, unlike ID, IDBranch, Name and
        ''' Configuration.
        ''' </summary>
        Public Property NameEshop As String = ""
        ''' <summary>
        ''' Double, so fractional quantities are kept as given.
        ''' </summary>
        Public Property Qty As Double = 0
        ''' <summary>
        ''' This has no initializer, so it holds whatever the constructor receives, Nothing
        ''' included.
        ''' </summary>
        Public ReadOnly Property Configuration As Partners.Customer.AssignedWarehousesItem

        ''' <summary>
        ''' The parameters share the properties' names and VB ignores case, so the parameters hide
        ''' the properties; the Me. prefix is what makes each assignment reach the property.
        ''' </summary>
        Public Sub New(ID As Integer, IDBranch As Integer, Name As String, NameEshop As String, Qty As Double, Configuration As Partners.Customer.AssignedWarehousesItem)
            Me.ID = ID
            Me.IDBranch = IDBranch
            Me.Name = Name
            Me.NameEshop = NameEshop
            Me.Qty = Qty
            Me.Configuration = Configuration
        End Sub
    End Class


    ''' <summary>
    ''' Stock held at a supplier's warehouse. Every value is set once by the constructor and is
    ''' read-only afterwards.
    ''' </summary>
    Public Class CatalogItemAvailabilitySupplier : Inherits CatalogItemAvailability
        Public ReadOnly Property IDSupplier As Integer = -1
        Public ReadOnly Property IDWarehouse As Integer = -1
        Public ReadOnly Property WarehouseName As String = ""
        ''' <summary>
        ''' Like Qty in the internal class, this is a Double, but here it cannot be changed after
        ''' construction.
        ''' </summary>
        Public ReadOnly Property Qty As Double = 0


        Public Sub New(IDSupplier As Integer, IDWarehouse As Integer, WarehouseName As String, Qty As Double)
            Me.IDSupplier = IDSupplier
            Me.IDWarehouse = IDWarehouse
            Me.WarehouseName = WarehouseName
            Me.Qty = Qty
        End Sub
    End Class
End Namespace
