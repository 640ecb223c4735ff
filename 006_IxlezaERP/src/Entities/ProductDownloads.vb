' Serializable wrapper around a list of ProductDownloadItem. The constructor creates the list
' empty, so Items is non-null from the start.
Namespace Entities
<Serializable()>
Public Class ProductDownloads

#Region "Properties"
    Public Property Items As List(Of ProductDownloadItem)

#End Region

#Region "Constructors"

    Public Sub New()
        Items = New List(Of ProductDownloadItem)
    End Sub

#End Region
End Class
End Namespace
