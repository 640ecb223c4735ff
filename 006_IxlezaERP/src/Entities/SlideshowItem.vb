' Plain slideshow entry whose ID, name, description, URL and new-tab flag are all set by one
' constructor. Slideshow.Add uses the ID to refuse duplicates.
Namespace Entities
Public Class SlideshowItem

#Region "Properties"

    Public Property ID As Integer
    Public Property Name As String
    Public Property Description As String
    Public Property Url As String
    Public Property OpenInNewTab As Boolean

#End Region

#Region "Constructors"

    Public Sub New(id As Integer, name As String, description As String, url As String, openInNewTab As Boolean)
        Me.ID = id
        Me.Name = name
        Me.Description = description
        Me.Url = url
        Me.OpenInNewTab = openInNewTab
    End Sub

#End Region

End Class
End Namespace
