' Groups a list of menu items under one menu category; the parameterless constructor leaves both
' unset.
Imports Ixleza.ERP.Ecommerce

Namespace Entities
    ''' <summary>
    ''' Object for menu
    ''' </summary>
    Public Class MenuV9
        Public Property MenuItems As List(Of MenuItemV9)
        Public Property MenuType As ERP.Ecommerce.CMS.CmsMenuCategory

        Public Sub New()

        End Sub
    End Class
End Namespace
