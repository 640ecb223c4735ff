' Models one node of a menu tree: its link data, its display flags, its order and its child items.
' Children is always created as an empty list, and HasChildren reads it. The overloaded
' constructors differ only in which optional fields they accept. Every other field gets a fixed
' default: ItemsCount -1, and IsSelected, IsTargetBlank and IsLinkNoFollow False.
Namespace Entities
Public Class MenuItem

#Region "Properties"

    Public Property ID As Integer
    Public Property Name As String
    Public Property AlternativeName As String
    Public Property URL As String
    Public Property CssClass As String
    Public Property IsSelected As Boolean
    Public Property OrderNumber As Integer

    ''' <summary>
    ''' For menu = Menu.MainMenuModules or menuItem
    ''' </summary>
    Public Property MainMenuModule As Menu.MainMenuModules

    ''' <summary>
    ''' If = -1, do not show into menu
    ''' </summary>
    Public Property ItemsCount As Integer

    Public Property IsTargetBlank As Boolean
    Public Property IsLinkNoFollow As Boolean

    ''' <summary>
    ''' True only when Children is non-null and holds at least one entry. If Children is reassigned
    ''' to Nothing, this reads as False instead of throwing.
    ''' </summary>
    Public ReadOnly Property HasChildren As Boolean
        Get
            If Children IsNot Nothing Then
                If Children.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Get
    End Property

    Public Property Children As List(Of MenuItem)

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Overloads without a mainMenuModule argument leave MainMenuModule at 0, which matches no
    ''' named value, not even _NA (-1). ItemsCount is -1 here, so by its own rule the item is not
    ''' shown.
    ''' </summary>
    Public Sub New(id As Integer, name As String, url As String, orderNumber As Integer)
        Me.ID = id
        Me.Name = name
        Me.URL = url
        Me.OrderNumber = orderNumber
        Me.ItemsCount = -1
        Me.IsSelected = False
        Me.IsTargetBlank = False
        Me.IsLinkNoFollow = False
        ' Every overload creates an empty Children list, so a new item has HasChildren False, and
        ' children can be added without a null check.
        Me.Children = New List(Of MenuItem)
    End Sub

    Public Sub New(id As Integer, name As String, mainMenuModule As Menu.MainMenuModules, url As String, orderNumber As Integer)
        Me.ID = id
        Me.Name = name
        Me.MainMenuModule = mainMenuModule
        Me.URL = url
        Me.OrderNumber = orderNumber
        Me.ItemsCount = -1
        Me.IsSelected = False
        Me.IsTargetBlank = False
        Me.IsLinkNoFollow = False
        Me.Children = New List(Of MenuItem)
    End Sub

    ''' <summary>
    ''' The only overload that takes isTargetBlank. IsLinkNoFollow is never set from an argument in
    ''' any overload and changes only through the property.
    ''' </summary>
    Public Sub New(id As Integer, name As String, mainMenuModule As Menu.MainMenuModules, url As String, orderNumber As Integer, isTargetBlank As Boolean)
        Me.ID = id
        Me.Name = name
        Me.MainMenuModule = mainMenuModule
        Me.URL = url
        Me.OrderNumber = orderNumber
        Me.ItemsCount = -1
        Me.IsSelected = False
        Me.IsTargetBlank = isTargetBlank
        Me.IsLinkNoFollow = False
        Me.Children = New List(Of MenuItem)
    End Sub

    ''' <summary>
    ''' The compiler picks between this overload and the one taking cssClass before orderNumber by
    ''' argument types. For example, (1, "A", "/a", 5, "x") binds here, and (1, "A", "/a", "x", 5)
    ''' binds to the other one.
    ''' </summary>
    Public Sub New(id As Integer, name As String, url As String, orderNumber As Integer, cssClass As String)
        Me.ID = id
        Me.Name = name
        Me.URL = url
        Me.OrderNumber = orderNumber
        Me.ItemsCount = -1
        Me.IsSelected = False
        Me.IsTargetBlank = False
        Me.CssClass = cssClass
        Me.IsLinkNoFollow = False
        Me.Children = New List(Of MenuItem)
    End Sub

    ''' <summary>
    ''' The only overload that sets AlternativeName; every other overload leaves it Nothing.
    ''' </summary>
    Public Sub New(id As Integer, name As String, alternativeName As String, url As String, orderNumber As Integer, cssClass As String)
        Me.ID = id
        Me.Name = name
        Me.AlternativeName = alternativeName
        Me.URL = url
        Me.OrderNumber = orderNumber
        Me.ItemsCount = -1
        Me.IsSelected = False
        Me.IsTargetBlank = False
        Me.CssClass = cssClass
        Me.IsLinkNoFollow = False
        Me.Children = New List(Of MenuItem)
    End Sub


    ''' <summary>
    ''' Differs from the cssClass overload only by the type of the fifth argument: an Integer binds
    ''' here as itemsCount, for example 0, which makes the item visible.
    ''' </summary>
    Public Sub New(id As Integer, name As String, url As String, orderNumber As Integer, itemsCount As Integer)
        Me.ID = id
        Me.Name = name
        Me.URL = url
        Me.OrderNumber = orderNumber
        Me.ItemsCount = itemsCount
        Me.IsSelected = False
        Me.IsTargetBlank = False
        Me.IsLinkNoFollow = False
        Me.Children = New List(Of MenuItem)
    End Sub

    Public Sub New(id As Integer, name As String, url As String, orderNumber As Integer, itemsCount As Integer, cssClass As String)
        Me.ID = id
        Me.Name = name
        Me.URL = url
        Me.OrderNumber = orderNumber
        Me.ItemsCount = itemsCount
        Me.IsSelected = False
        Me.IsTargetBlank = False
        Me.CssClass = cssClass
        Me.IsLinkNoFollow = False
        Me.Children = New List(Of MenuItem)
    End Sub

    ''' <summary>
    ''' IsTargetBlank is not assigned here, but it still reads False as the Boolean default.
    ''' </summary>
    Public Sub New(id As Integer, name As String, url As String, cssClass As String, orderNumber As Integer)
        Me.ID = id
        Me.Name = name
        Me.URL = url
        Me.CssClass = cssClass
        Me.IsSelected = False
        Me.OrderNumber = orderNumber
        Me.ItemsCount = -1
        Me.IsLinkNoFollow = False
        Me.Children = New List(Of MenuItem)
    End Sub

    ''' <summary>
    ''' The only overload that takes isSelected; every other overload fixes it to False.
    ''' </summary>
    Public Sub New(id As Integer, name As String, url As String, cssClass As String, isSelected As Boolean, orderNumber As Integer)
        Me.ID = id
        Me.Name = name
        Me.URL = url
        Me.CssClass = cssClass
        Me.IsSelected = isSelected
        Me.IsTargetBlank = False
        Me.OrderNumber = orderNumber
        Me.ItemsCount = -1
        Me.IsLinkNoFollow = False
        Me.Children = New List(Of MenuItem)
    End Sub

#End Region

End Class
End Namespace
