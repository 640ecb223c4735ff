Namespace Entities.UniversalParts
''' <summary>
''' The folder limit below stays 0 unless it is set, so with a count of zero or more, only empty
''' groups would pass the less-or-equal test.
''' </summary>
<Serializable()> Public Class Settings
    Public Property AvailabilityB2C As Catalog.Availabilities
    Public Property AvailabilityB2B As Catalog.Availabilities
    ''' <summary>
    ''' The product of tecdoc will be directly shown, not in a folder at the menu first level, if the product count of the tecdoc group less or equal to this value
    ''' </summary>
    Public Property MaxDirectlyShownProductsInFolderLimit As Integer
End Class
End Namespace
