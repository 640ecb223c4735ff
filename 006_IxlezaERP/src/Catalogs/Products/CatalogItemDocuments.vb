' Models a catalog item's attached documents, its web-shop data, and the OE codes stored in the
' database and tied to catalog items. A document chooses its source from whether it has a URL, and
' loads its image only when asked, either from the product image table or from the URL. The
' document list picks the entry with the lowest sort index. The e-commerce object holds SEO and
' social text and adds up basket amounts across its owner's products. The OE code class works
' through shared methods that resolve or create a manufacturer first, then the code, then the link
' row between a code and a catalog item, reading IDs back to return them.
Imports Ixleza.ERP.Catalogs
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Catalogs

Namespace Catalogs.Products
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> Public Class CatalogItemDocument
    Inherits ArticleDocument
    Sub New(ID As Integer, Category As DocumentCategory, Name As String, SortIndex As Integer, IsFeed As Boolean, URL As String)
        ' The numeric ID is passed to the base as text, which is why the image loader converts it
        ' back with ToInt32. After trimming, a non-blank URL makes the source URL; anything else
        ' makes it File. For example, "  " trims to length 0 and gives File. URL must not be
        ' Nothing because Trim is called on it.
        MyBase.New(CStr(ID), Name, If(URL.Trim.Length > 0, DocumentSource.URL, DocumentSource.File), Category, Name, "")
        Me.SortIndex = SortIndex
        Me.IsFeedImage = IsFeed
        Me.URL = URL
    End Sub
    ''' <summary>
    ''' Any exception gives Nothing, as does a IXLEZA source or an ID with no row, so callers must
    ''' allow for a missing image.
    ''' </summary>
    Public Overrides Function BinnaryFormat() As System.Drawing.Image
        Try
            Dim Finded As System.Drawing.Image = Nothing
            ' File and TECDOC run the same query, reading the Obrazek column of one row matched by
            ' the numeric ID. URL downloads through the inherited ImageFromURL.
            Select Case Me.Source
                Case DocumentSource.File
                    Using SQL As New SQLClient.SQLCommand
                        SQL.CommandText = $"Select TOP 1 ID, Obrazek, isnull(Obrazek_URL,'') as Obrazek_URL from SKLAD_Produkty_Obrazky with (nolock) where ID={Me.ID.ToInt32} "
                        If SQL.Read Then Finded = SQL.ReadImage("Obrazek")
                    End Using
                Case DocumentSource.TECDOC
                    Using SQL As New SQLClient.SQLCommand
                        SQL.CommandText = $"Select TOP 1 ID, Obrazek, isnull(Obrazek_URL,'') as Obrazek_URL from SKLAD_Produkty_Obrazky with (nolock) where ID={Me.ID.ToInt32} "
                        If SQL.Read Then Finded = SQL.ReadImage("Obrazek")
                    End Using
                Case DocumentSource.URL
                    Finded = Me.ImageFromURL(Me.URL)
                Case DocumentSource.IXLEZA

            End Select
            Return Finded
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> Public Class CatalogItemDocumentList
    Inherits List(Of CatalogItemDocument)
    ''' <summary>
    ''' Returns the entry with the smallest SortIndex. Because the test is strict less-than, the
    ''' earliest entry wins a tie: for sort indexes 3, 1, 1 the second entry is returned. An empty
    ''' list gives Nothing.
    ''' </summary>
    Public ReadOnly Property PrefferedImage() As CatalogItemDocument
        Get
            If Count = 0 Then
                Return Nothing
            Else
                Dim Preffered As CatalogItemDocument = Nothing
                For Each image In Me
                    If Preffered Is Nothing Then
                        Preffered = image
                    Else
                        If image.SortIndex < Preffered.SortIndex Then Preffered = image
                        End If
                Next
                Return Preffered
            End If
        End Get
    End Property
End Class
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> Public Class CatalogItemEcommerce
    ''' <summary>
    ''' Used only to reach the owner's products for the basket totals. If the owner is not a
    ''' CatalogItem, both totals stay 0.
    ''' </summary>
    Private Owner As CatalogItemBase = Nothing
    Sub New(Owner As CatalogItemBase)
        Me.Owner = Owner
    End Sub
    Public Property DescriptionPlain As String = ""
    Public Property DescriptionHtml As String = ""
    Public Property DescriptionPrefference As CatalogItemDescriptionPrefference = CatalogItemDescriptionPrefference._default
    Public Property ConversionCodes As Entities.Seo.ConversionCodesObject = New Entities.Seo.ConversionCodesObject
    Public Property Position As Integer


    Public Property GTMDeliveryTimeHoursToDelivery As Integer


    Public Property SEOIndexability As Integer = -1
    Public Property SEOPageTitle As String = ""
    Public Property SEOPageThumbURL As String = ""
    Public Property SEOPageContent As String = ""

    Public Property FBPageTitle As String = ""
    Public Property FBPageThumbUrl As String = ""
    Public Property FBPageContent As String = ""

    ''' <summary>
    ''' Adds each product's Ecommerce.BasketQty into the property's implicit return variable, which
    ''' starts at 0. For example, products holding 2 and 1.5 give 3.5. An owner with no products
    ''' also gives 0.
    ''' </summary>
    Public ReadOnly Property BasketQty As Double
        Get
            If TypeOf Owner Is CatalogItem Then
                For Each Product In CType(Owner, CatalogItem).Products.Values
                    BasketQty += Product.Ecommerce.BasketQty
                Next
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same summation as BasketQty, using each product's BasketQtyInPoints instead.
    ''' </summary>
    Public ReadOnly Property BasketQtyInPoints As Double
        Get
            If TypeOf Owner Is CatalogItem Then
                For Each Product In CType(Owner, CatalogItem).Products.Values
                    BasketQtyInPoints += Product.Ecommerce.BasketQtyInPoints
                Next
            End If
        End Get
    End Property
    ''' <summary> Porovnání (DOČASNÁ VARIANTA)</summary>
    Public Property IsInCompare As Boolean = False

End Class
''' <summary>
''' Immutable after construction: the read-only properties are set only through their backing fields
''' in the constructor.
''' </summary>
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> Public Class CatalogItemOEcode
    Public ReadOnly Property IDCatalogItem As Integer
    Public ReadOnly Property Code As String = ""
    Public ReadOnly Property Manufacturer As String = ""
    Public ReadOnly Property IDManufacturer As Integer = -1
    Sub New(IDCatalogItem As Integer, Code As String, IDManufacturer As Integer, Manufacturer As String)
        Me._IDCatalogItem = IDCatalogItem
        Me._Code = Code
        Me._IDManufacturer = IDManufacturer
        Me._Manufacturer = Manufacturer
    End Sub
    ''' <summary>
    ''' Joins the code row to its manufacturer through ID_Man. The LEFT JOIN keeps the code even
    ''' when no manufacturer row matches. The returned object has IDCatalogItem -1, because this
    ''' query does not read any link to a catalog item. A missing ID throws instead of returning
    ''' Nothing.
    ''' </summary>
    Public Shared Function Load(ID As Integer) As CatalogItemOEcode
        Using SQL As New SQLClient.SQLCommand
            Dim Query As New Database.Query
            With Query
                .Append("SELECT     OE as Code").Comma()
                .Append("           OEManufacturers.ID as IDManufacturer").Comma()
                .Append("           OEManufacturers.Manufacturer as Manufacturer")
                .Append("FROM       SKLAD_Produkty_OE_List OEList with (nolock) ")
                .Append("           LEFT JOIN ")
                .Append("           SKLAD_Produkty_OE_Manufacturers OEManufacturers with (nolock) ON OEManufacturers.ID = OEList.ID_Man ")
                .Append("WHERE      OEList.ID=" & ID)
            End With
            SQL.CommandText = Query.Text
            If SQL.Read Then
                Dim Item As New CatalogItemOEcode(-1, SQL.ReadString("Code"), SQL.ReadInt32("IDManufacturer"), SQL.ReadString("Manufacturer"))
                Return Item
            Else
                Throw New Exception("OE code for given ID does not exist.")
            End If
        End Using
    End Function
    ''' <summary>
    ''' True only when Find returns a positive ID, so an unknown manufacturer or unknown code both
    ''' give False.
    ''' </summary>
    Public Shared Function Exists(Code As String, Manufacturer As String) As Boolean
        If Find(Code, Manufacturer) > 0 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Looks up the manufacturer without creating it, and returns -1 before querying codes if the
    ''' manufacturer is unknown. The code is trimmed and single quotes are doubled so it fits inside
    ''' the SQL string literal. Any non-positive result is turned into -1.
    ''' </summary>
    Public Shared Function Find(Code As String, Manufacturer As String) As Integer
        Dim IDManufacturer = FindManufacturer(Manufacturer, False)
        If IDManufacturer < 1 Then Return -1
        Using SQL As New SQLClient.SQLCommand
            SQL.CommandText = $"SELECT TOP 1 isnull(ID,-1) FROM SKLAD_Produkty_OE_List with (nolock) WHERE ID_Man={IDManufacturer} AND OE='{Code.Trim.Replace("'", "''")}'"
            Dim Finded = SQL.ScalarInt32(-1)
            If Finded > 0 Then Return Finded
            Return -1
        End Using
    End Function
    ''' <summary>
    ''' Creates the manufacturer if it is missing. If the code already exists under that
    ''' manufacturer, its ID is returned and nothing is inserted, so repeated calls add only one
    ''' row. Otherwise the code is inserted and its new ID is read back through Find. Returns -1 if
    ''' the manufacturer still cannot be resolved.
    ''' </summary>
    Public Shared Function Create(Code As String, Manufacturer As String) As Integer
        Dim IDManufacturer = FindManufacturer(Manufacturer, True)
        If IDManufacturer < 1 Then Return -1
        Dim ID = Find(Code, Manufacturer)
        If ID > 0 Then Return ID
        Using SQL As New SQLClient.SQLCommand
            SQL.CommandText = $"INSERT INTO SKLAD_Produkty_OE_List (OE, ID_Man) VALUES ('{Code.Trim.Replace("'", "''")}',{IDManufacturer})"
            SQL.ExecuteNonQuery()
        End Using
        Return Find(Code, Manufacturer)
    End Function
    ''' <summary>
    ''' Removes the code row and every link from that code to catalog items, sent as one batch of
    ''' two statements.
    ''' </summary>
    Public Shared Sub Delete(ID As Integer)
        Using SQL As New SQLClient.SQLCommand
            Dim Query As New Database.Query
            With Query
                .Append("DELETE     SKLAD_Produkty_OE_List WHERE ID=" & ID)
                .Append("DELETE     SKLAD_Produkty_OE_Connection WHERE ID_OE=" & ID)
            End With
            SQL.CommandText = Query.Text
            SQL.ExecuteNonQuery(Data.CommandQueryType.DELETE)
        End Using
    End Sub
    ''' <summary>
    ''' Max(ID) returns the newest link when several rows pair the same code and item. -1 is the
    ''' fallback passed to ScalarInt32, so callers treat any non-positive value as no link.
    ''' </summary>
    Public Shared Function Connection(IDOE As Integer, IDCatalogItem As Integer) As Integer
        Using SQL As New SQLClient.SQLCommand
            SQL.CommandText = $"SELECT Max(ID)  FROM SKLAD_Produkty_OE_Connection with (nolock) WHERE ID_Skupina={IDCatalogItem} And ID_OE ={IDOE}"
            Return SQL.ScalarInt32(-1)
        End Using
    End Function
    Public Shared Function Connected(IDOE As Integer, IDCatalogItem As Integer) As Boolean
        If Connection(IDOE, IDCatalogItem) > 0 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' If the link already exists, its ID is returned unchanged. Otherwise a link row is inserted
    ''' and its ID is read back through Connection, so the return value is always a link ID or the
    ''' lookup's fallback.
    ''' </summary>
    Public Shared Function Connect(IDOE As Integer, IDCatalogItem As Integer) As Integer
        Dim IDConnection As Integer = Connection(IDOE, IDCatalogItem)
        If IDConnection > 0 Then Return IDConnection
        Using SQL As New SQLClient.SQLCommand
            SQL.CommandText = $"INSERT INTO SKLAD_Produkty_OE_Connection (ID_Skupina, ID_OE) SELECT {IDCatalogItem} ,{IDOE}"
            SQL.ExecuteNonQuery(Data.CommandQueryType.DELETE)
            Return Connection(IDOE, IDCatalogItem)
        End Using
    End Function
    ''' <summary>
    ''' Removes only the links for this single code and catalog item pair.
    ''' </summary>
    Public Shared Sub Disconnect(IDOE As Integer, IDCatalogItem As Integer)
        Using SQL As New SQLClient.SQLCommand
            Dim Query As New Database.Query
            With Query
                .Append("DELETE     SKLAD_Produkty_OE_Connection WHERE ID_OE=" & IDOE & " And ID_Skupina=" & IDCatalogItem)
            End With
            SQL.CommandText = Query.Text
            SQL.ExecuteNonQuery(Data.CommandQueryType.DELETE)
        End Using
    End Sub
    ''' <summary>
    ''' Removes every OE link of the catalog item, whatever the code. The code rows themselves stay.
    ''' </summary>
    Public Shared Sub DisconnectCatalogItem(IDCatalogItem As Integer)
        Using SQL As New SQLClient.SQLCommand
            Dim Query As New Database.Query
            With Query
                .Append("DELETE     SKLAD_Produkty_OE_Connection WHERE ID_Skupina=" & IDCatalogItem)
            End With
            SQL.CommandText = Query.Text
            SQL.ExecuteNonQuery(Data.CommandQueryType.DELETE)
        End Using
    End Sub
    ''' <summary>
    ''' Removes a single link by the link row's own ID, as returned by Connect or Connection.
    ''' </summary>
    Public Shared Sub Disconnect(ID As Integer)
        Using SQL As New SQLClient.SQLCommand
            Dim Query As New Database.Query
            With Query
                .Append("DELETE     SKLAD_Produkty_OE_Connection WHERE ID=" & ID)
            End With
            SQL.CommandText = Query.Text
            SQL.ExecuteNonQuery(Data.CommandQueryType.DELETE)
        End Using
    End Sub
    ''' <summary>
    ''' Matches the trimmed name exactly. With Create False, a missing name returns -1. With Create
    ''' True, the name is inserted and the ID is selected again, so the result is whatever that
    ''' second lookup returns. Exceptions pass on to the caller.
    ''' </summary>
    Private Shared Function FindManufacturer(Manufacturer As String, Optional Create As Boolean = False) As Integer
        Try
            Using SQL As New SQLClient.SQLCommand
                SQL.CommandText = $"SELECT TOP 1 isnull(ID,-1) FROM SKLAD_Produkty_OE_Manufacturers with (nolock) WHERE Manufacturer='{Manufacturer.Trim.Replace("'", "''")}'"
                Dim Finded = SQL.ScalarInt32(-1)
                If Finded > 0 Then Return Finded
                If Create = False Then Return -1
                SQL.CommandText = $"INSERT INTO SKLAD_Produkty_OE_Manufacturers (Manufacturer) VALUES ('{Manufacturer.Trim.Replace("'", "''")}')"
                SQL.ExecuteNonQuery()
                SQL.CommandText = $"SELECT TOP 1 isnull(ID,-1) FROM SKLAD_Produkty_OE_Manufacturers with (nolock) WHERE Manufacturer='{Manufacturer.Trim.Replace("'", "''")}'"
                Finded = SQL.ScalarInt32(-1)
                Return Finded
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
End Namespace
