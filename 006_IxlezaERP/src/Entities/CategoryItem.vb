' Defines data-transfer types for a category tree, breadcrumbs, license plates with their
' products, and states. CategoryItem is the tree node: children sit in Items, and the Parent
' property links back up to the parent node. Only members marked DataMember are serialized, so
' Parent, SortIndex and the two computed properties are not carried over. Breadcrumbs,
' LicensePlates, LicensePlateProducts and States each just wrap a list that their constructor
' creates. The item classes take all their values through one constructor, except StateItem, which
' leaves LocalizedName unset.
Imports System.Runtime.Serialization

Namespace Entities

    ''' <summary>
    ''' With DataContractSerializer no constructor runs on deserialization, so a list missing from
    ''' the payload stays Nothing. Parent is never restored, and FullCategoryIDsPathDynamic on a
    ''' deserialized node gives only its own ID.
    ''' </summary>
    <DataContract>
    Public Class CategoryItem

        <DataMember>
        Public Property ID As Integer
        <DataMember>
        Public Property Key As String
        <DataMember>
        Public Property Name As String
        <DataMember>
        Public Property Description As String
        ''' <summary>
        ''' Stored separately from Items and never checked against Items.Count. HasChildren reads
        ''' only this value.
        ''' </summary>
        <DataMember>
        Public Property ChildrenCount As Integer
        <DataMember>
        Public Property ItemsCount As Integer
        <DataMember>
        Public Property NodeExpansionTypeB2B As Ixleza.ERP.Ecommerce.FolderSetting
        <DataMember>
        Public Property NodeExpansionTypeB2C As Ixleza.ERP.Ecommerce.FolderSetting
        <DataMember>
        Public Property NodeExpansionCountB2B As Integer
        <DataMember>
        Public Property NodeExpansionCountB2C As Integer
        <DataMember>
        Public Property OnStockOnly As Boolean
        <DataMember>
        Public Property HasImage As Boolean
        ''' <summary>
        ''' True only when ChildrenCount is 1 or more. A count of zero or below gives False, even if
        ''' Items holds nodes.
        ''' </summary>
        Public ReadOnly Property HasChildren As Boolean
            Get
                Return (ChildrenCount > 0)
            End Get
        End Property
        ''' <summary>
        ''' Set only by the caller or a constructor. Nothing keeps it in step with the Parent chain
        ''' that FullCategoryIDsPathDynamic walks.
        ''' </summary>
        <DataMember>
        Public Property FullCategoryIDsPath As String
        ''' <summary>
        ''' Builds the ID path by walking up the Parent links and putting each ancestor's ID in
        ''' front with "~". For node 7 under 3 under 1 the loop yields "7", then "3~7", then
        ''' "1~3~7". A node with no Parent gives just "7". The Parent chain must end in Nothing, or
        ''' the loop never ends.
        ''' </summary>
        Public ReadOnly Property FullCategoryIDsPathDynamic As String
            Get
                ' The local variable shares the property's name, so Me.ID is needed to read the
                ' property.
                Dim ID As String = CStr(Me.ID)
                Dim p As CategoryItem = Parent
                While (Not p Is Nothing)
                    ID = CStr(p.ID) & "~" & ID
                    p = p.Parent
                End While

                Return ID
            End Get
        End Property
        <DataMember>
        Public Property TargetIDs As List(Of Integer)
        <DataMember>
        Public Property SSD As String
        <DataMember>
        Public Property Link As String
        ''' <summary>
        ''' Most constructors set this to -1. The parameterless and (id, childrenCount) constructors
        ''' leave it at 0.
        ''' </summary>
        <DataMember>
        Public Property ParentID As Integer
        ''' <summary>
        ''' Filled by the constructor at 98 with the caller's own list reference. The other
        ''' constructors that create lists start it empty.
        ''' </summary>
        <DataMember>
        Public Property FullPathNames As List(Of String)
        <DataMember>
        Public Property SEO As Ixleza.ERP.Entities.Seo.SeoObject

        <DataMember>
        Public Property Items As List(Of CategoryItem)

        ''' <summary>
        ''' Not a DataMember, so the caller must set it again after deserialization or when building
        ''' the tree. It is what FullCategoryIDsPathDynamic follows.
        ''' </summary>
        Public Property Parent As CategoryItem

        ''' <summary>
        ''' Not serialized, so the value is lost across the wire.
        ''' </summary>
        Public Property SortIndex As Integer

        ''' <summary>
        ''' Creates the three lists but leaves ParentID at 0, not -1.
        ''' </summary>
        Public Sub New()
            FullPathNames = New List(Of String)()
            Items = New List(Of CategoryItem)()
            TargetIDs = New List(Of Integer)()
        End Sub

        ''' <summary>
        ''' Creates only TargetIDs. Items and FullPathNames stay Nothing, so a caller must create
        ''' Items before adding children.
        ''' </summary>
        Public Sub New(id As Integer, childrenCount As Integer)

            Me.ID = id
            Me.ChildrenCount = childrenCount
            TargetIDs = New List(Of Integer)()

        End Sub

        Public Sub New(id As Integer, name As String, childrenCount As Integer)

            Me.ID = id
            Me.Name = name
            Me.ChildrenCount = childrenCount
            Me.ParentID = -1
            Me.Items = New List(Of CategoryItem)()
            Me.FullPathNames = New List(Of String)()
            Me.TargetIDs = New List(Of Integer)()

        End Sub

        ''' <summary>
        ''' Keeps the passed list itself rather than a copy, so later changes the caller makes to it
        ''' show in FullPathNames. If Nothing is passed, the property stays Nothing.
        ''' </summary>
        Public Sub New(id As Integer, name As String, childrenCount As Integer, fullPathNames As List(Of String), ssd As String, link As String)

            Me.ID = id
            Me.Name = name
            Me.ChildrenCount = childrenCount
            Me.ParentID = -1
            Me.SSD = ssd
            Me.Link = link
            Me.Items = New List(Of CategoryItem)()
            Me.FullPathNames = fullPathNames
            Me.TargetIDs = New List(Of Integer)()
        End Sub

        ''' <summary>
        ''' Differs from the overload above only in taking the path as a String. Here FullPathNames
        ''' stays Nothing, not an empty list.
        ''' </summary>
        Public Sub New(id As Integer, name As String, childrenCount As Integer, fullCategoryIDsPath As String, ssd As String, link As String)

            Me.ID = id
            Me.Name = name
            Me.ChildrenCount = childrenCount
            Me.ParentID = -1
            Me.SSD = ssd
            Me.Link = link
            Me.Items = New List(Of CategoryItem)()
            Me.FullCategoryIDsPath = fullCategoryIDsPath
            Me.TargetIDs = New List(Of Integer)()
        End Sub

        ''' <summary>
        ''' For a call with exactly these four arguments, Visual Basic picks this overload over the
        ''' one at 162, which needs its optional parameter filled in.
        ''' </summary>
        Public Sub New(id As Integer, name As String, childrenCount As Integer, itemsCount As Integer)

            Me.ID = id
            Me.Name = name
            Me.ChildrenCount = childrenCount
            Me.ItemsCount = itemsCount
            Me.ParentID = -1
            Me.Items = New List(Of CategoryItem)()
            Me.FullPathNames = New List(Of String)()
            Me.TargetIDs = New List(Of Integer)()
        End Sub

        ''' <summary>
        ''' Stores the given ID path as is, without building it from ParentID or Parent.
        ''' </summary>
        Public Sub New(id As Integer, name As String, childrenCount As Integer, itemsCount As Integer, fullCategoryIDsPath As String)

            Me.ID = id
            Me.Name = name
            Me.ChildrenCount = childrenCount
            Me.ItemsCount = itemsCount
            Me.FullCategoryIDsPath = fullCategoryIDsPath
            Me.ParentID = -1
            Me.Items = New List(Of CategoryItem)()
            Me.FullPathNames = New List(Of String)()
            Me.TargetIDs = New List(Of Integer)()
        End Sub

        ''' <summary>
        ''' Key is taken as the second argument. Its pattern of types keeps this overload apart from
        ''' the one at 136.
        ''' </summary>
        Public Sub New(id As Integer, key As String, name As String, childrenCount As Integer, itemsCount As Integer)

            Me.ID = id
            Me.Key = key
            Me.Name = name
            Me.ChildrenCount = childrenCount
            Me.ItemsCount = itemsCount
            Me.ParentID = -1
            Me.Items = New List(Of CategoryItem)()
            Me.FullPathNames = New List(Of String)()
            Me.TargetIDs = New List(Of Integer)()
        End Sub

        ''' <summary>
        ''' Chosen only when hasImage is passed, because the overload at 124 wins four-argument
        ''' calls.
        ''' </summary>
        Public Sub New(id As Integer, name As String, childrenCount As Integer, itemsCount As Integer, Optional hasImage As Boolean = False)

            Me.ID = id
            Me.Name = name
            Me.ChildrenCount = childrenCount
            Me.ItemsCount = itemsCount
            Me.HasImage = hasImage
            Me.ParentID = -1
            Me.Items = New List(Of CategoryItem)()
            Me.FullPathNames = New List(Of String)()
            Me.TargetIDs = New List(Of Integer)()
        End Sub

        ''' <summary>
        ''' SEO and description are stored as given, and either may be Nothing. FullPathNames still
        ''' starts empty.
        ''' </summary>
        Public Sub New(id As Integer, name As String, childrenCount As Integer, itemsCount As Integer, fullCategoryIDsPath As String, description As String, SEO As Ixleza.ERP.Entities.Seo.SeoObject, Optional hasImage As Boolean = False)

            Me.ID = id
            Me.Name = name
            Me.ChildrenCount = childrenCount
            Me.ItemsCount = itemsCount
            Me.HasImage = hasImage
            Me.FullCategoryIDsPath = fullCategoryIDsPath
            Me.ParentID = -1
            Me.Items = New List(Of CategoryItem)()
            Me.Description = description
            Me.FullPathNames = New List(Of String)()
            Me.SEO = SEO
            Me.TargetIDs = New List(Of Integer)()
        End Sub

        Public Sub New(id As Integer, name As String, childrenCount As Integer, ssd As String)

            Me.ID = id
            Me.Name = name
            Me.ChildrenCount = childrenCount
            Me.SSD = ssd
            Me.ParentID = -1
            Me.Items = New List(Of CategoryItem)()
            Me.FullPathNames = New List(Of String)()
            Me.TargetIDs = New List(Of Integer)()
        End Sub

        ''' <summary>
        ''' ID is not set and stays 0, so callers that use this overload identify the node by Key.
        ''' </summary>
        Public Sub New(key As String, name As String, childrenCount As Integer, ssd As String)

            Me.Key = key
            Me.Name = name
            Me.ChildrenCount = childrenCount
            Me.SSD = ssd
            Me.ParentID = -1
            Me.Items = New List(Of CategoryItem)()
            Me.FullPathNames = New List(Of String)()
            Me.TargetIDs = New List(Of Integer)()
        End Sub

        ''' <summary>
        ''' Values start at 1, so a field left at its default of 0 matches no named member.
        ''' </summary>
        Public Enum TargetPlatform
            Everywhere = 1
            B2B = 2
            B2C = 3
        End Enum
    End Class

    ''' <summary>
    ''' Not a DataContract. Items is created up front, so callers can add crumbs at once.
    ''' </summary>
    Public Class Breadcrumbs

        Public Property Items As List(Of BreadcrumbItem)

        Public Sub New()
            Items = New List(Of BreadcrumbItem)()
        End Sub

    End Class

    Public Class BreadcrumbItem

        Public Property Text As String
        Public Property URL As String

        ''' <summary>
        ''' Sets URL to an empty string rather than Nothing, so a text-only crumb still has a usable
        ''' string.
        ''' </summary>
        Public Sub New(text As String)

            Me.Text = text
            Me.URL = String.Empty

        End Sub

        ''' <summary>
        ''' The url is stored as passed, and Nothing is not replaced with an empty string.
        ''' </summary>
        Public Sub New(text As String, url As String)

            Me.Text = text
            Me.URL = url

        End Sub

    End Class

    ''' <summary>
    ''' Wraps a list of plates. The list exists from construction.
    ''' </summary>
    Public Class LicensePlates

        Public Property Items As List(Of LicensePlateItem)

        Public Sub New()
            Items = New List(Of LicensePlateItem)()
        End Sub

    End Class

    ''' <summary>
    ''' Has no parameterless constructor, so every value, including CreatedDate, must be given at
    ''' construction.
    ''' </summary>
    Public Class LicensePlateItem

        Public Property ID As Integer
        Public Property Number As String
        Public Property VIN As String
        Public Property VehicleName As String
        Public Property VehicleType As VehicleTypes
        Public Property TecDocManufacturerID As Integer
        Public Property TecDocManufacturerName As String
        Public Property TecDocModelID As Integer
        Public Property TecDocModelName As String
        Public Property TecDocEngineID As Integer
        Public Property TecDocEngineName As String
        Public Property Description As String
        Public Property CreatedDate As DateTime

        Public Sub New(id As Integer, number As String, vin As String, vehicleName As String, vehicleType As VehicleTypes,
                       tecDocManufacturerID As Integer, tecDocManufacturerName As String, tecDocModelID As Integer, tecDocModelName As String,
                       tecDocEngineID As Integer, tecDocEngineName As String, description As String, createdDate As DateTime)
            Me.ID = id
            Me.Number = number
            Me.VIN = vin
            Me.VehicleName = vehicleName
            Me.VehicleType = vehicleType
            Me.TecDocManufacturerID = tecDocManufacturerID
            Me.TecDocManufacturerName = tecDocManufacturerName
            Me.TecDocModelID = tecDocModelID
            Me.TecDocModelName = tecDocModelName
            Me.TecDocEngineID = tecDocEngineID
            Me.TecDocEngineName = tecDocEngineName
            Me.Description = description
            Me.CreatedDate = createdDate
        End Sub

        ''' <summary>
        ''' -1 is the named "no value" member. The default of 0 matches no member.
        ''' </summary>
        Public Enum VehicleTypes
            _NA = -1
            Personal = 1
            Trucks = 2
        End Enum

    End Class

    ''' <summary>
    ''' Wraps a list of products, created empty by the constructor.
    ''' </summary>
    Public Class LicensePlateProducts

        Public Property Items As List(Of LicensePlateProductItem)

        Public Sub New()
            Items = New List(Of LicensePlateProductItem)()
        End Sub

    End Class

    ''' <summary>
    ''' Its only constructor takes every field, and each value is stored as given.
    ''' </summary>
    Public Class LicensePlateProductItem

        Public Property ID As Integer
        Public Property GroupID As Integer
        Public Property GroupCode As String
        Public Property Manufacturer As String
        Public Property Name As String
        Public Property AddedDate As DateTime

        Public Sub New(id As Integer, groupID As Integer, groupCode As String, manufacturer As String, name As String, addedDate As DateTime)
            Me.ID = id
            Me.GroupID = groupID
            Me.GroupCode = groupCode
            Me.Manufacturer = manufacturer
            Me.Name = name
            Me.AddedDate = addedDate
        End Sub

    End Class

    ''' <summary>
    ''' Wraps a list of states, created empty by the constructor.
    ''' </summary>
    Public Class States

        Public Property Items As List(Of StateItem)

        Public Sub New()
            Items = New List(Of StateItem)()
        End Sub

    End Class

    ''' <summary>
    ''' LocalizedName is not a constructor parameter, so it stays Nothing until a caller assigns it.
    ''' </summary>
    Public Class StateItem

        Public Property ID As Integer
        Public Property Code As String
        Public Property Name As String
        Public Property LocalizedName As String

        Public Sub New(id As Integer, code As String, name As String)
            Me.ID = id
            Me.Code = code
            Me.Name = name
        End Sub

    End Class

End Namespace
