Namespace Entities
<Serializable()>
Public Class ProductDownloadItem

#Region "Properties"
    Public Property ID As Long

    Public Property Name As String

    ''' <summary>
    ''' Size is a Double, but every constructor takes an Integer, so sizes set through them are
    ''' whole numbers.
    ''' </summary>
    Public Property Size As Double

    ''' <summary>
    ''' Url for link
    ''' </summary>
    Public Property Url As String

    ''' <summary>
    ''' Open in new window
    ''' </summary>
    Public Property IsTargetBlank As Boolean

#End Region

#Region "Constructors"

    ''' <summary>
    ''' With this overload Url stays Nothing and IsTargetBlank stays False.
    ''' </summary>
    Public Sub New(id As Long, name As String, size As Integer)
        Me.ID = id
        Me.Name = name
        Me.Size = size
    End Sub

    ''' <param name="url">Url for link</param>
    Public Sub New(id As Long, name As String, size As Integer, url As String)
        Me.ID = id
        Me.Name = name
        Me.Size = size
        Me.Url = url
    End Sub

    ''' <param name="url">Url for link</param>
    ''' <param name="isTargetBlank">Open in new window</param>
    Public Sub New(id As Long, name As String, size As Integer, url As String, isTargetBlank As Boolean)
        Me.ID = id
        Me.Name = name
        Me.Size = size
        Me.Url = url
        Me.IsTargetBlank = isTargetBlank
    End Sub

#End Region

End Class
End Namespace
