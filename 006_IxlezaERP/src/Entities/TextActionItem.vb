Namespace Entities
''' <summary>
''' Type of text action item
''' </summary>
Public Class TextActionItem

#Region "Properties"

    ''' <summary>
    ''' Text action ID
    ''' </summary>
    ''' <returns></returns>
    Public Property ID As Integer

    ''' <summary>
    ''' Text action name
    ''' </summary>
    ''' <returns></returns>
    Public Property Name As String

    ''' <summary>
    ''' Text action description
    ''' </summary>
    ''' <returns></returns>
    Public Property Description As String

    ''' <summary>
    ''' Text action HTML description
    ''' </summary>
    ''' <returns></returns>
    Public Property HTMLDescription As String

    ''' <summary>
    ''' Text action has image
    ''' </summary>
    ''' <returns></returns>
    Public Property HasImage As Boolean

    ''' <summary>
    ''' Text action URL
    ''' </summary>
    ''' <returns></returns>
    Public Property Url As String

    ''' <summary>
    ''' Text action target blank
    ''' </summary>
    ''' <returns></returns>
    Public Property IsTargetBlank As Boolean

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Creates instance of text action item class
    ''' </summary>
    ''' <param name="id">Text action ID</param>
    ''' <param name="name">Text action name</param>
    ''' <param name="description">Text action description</param>
    ''' <param name="hasImage">Text action image</param>
    ''' <param name="url">Text action URL</param>
    ''' <param name="isTargetBlank">Text action target blank</param>
    Public Sub New(id As Integer, name As String, description As String, hasImage As Boolean, url As String, isTargetBlank As Boolean)
        ' This overload leaves HTMLDescription as Nothing. The other overload leaves IsTargetBlank
        ' False, so neither sets both.
        Me.ID = id
        Me.Name = name
        Me.Description = description
        Me.HasImage = hasImage
        Me.Url = url
        Me.IsTargetBlank = isTargetBlank
    End Sub

    ''' <summary>
    ''' Creates instance of text action item class
    ''' </summary>
    ''' <param name="id">Text action ID</param>
    ''' <param name="name">Text action name</param>
    ''' <param name="description">Text action description</param>
    ''' <param name="htmlDescription">Text action HTML description</param>
    ''' <param name="hasImage">Text action image</param>
    ''' <param name="url">Text action URL</param>
    Public Sub New(id As Integer, name As String, description As String, htmlDescription As String, hasImage As Boolean, url As String)
        ' HTMLDescription is stored apart from Description, and nothing here derives one from the
        ' other. IsTargetBlank stays False with this overload.
        Me.ID = id
        Me.Name = name
        Me.Description = description
        Me.HTMLDescription = htmlDescription
        Me.HasImage = hasImage
        Me.Url = url
    End Sub

#End Region

End Class
End Namespace
