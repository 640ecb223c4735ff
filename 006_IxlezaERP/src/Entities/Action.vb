Namespace Entities
''' <summary>
''' Object for storing carousel actions settings
''' </summary>
Public Class CarouselActions
#Region "Properties"
    ''' <summary>
    ''' List of carousel actions
    ''' </summary>
    ''' <returns></returns>
    Public Property Actions As List(Of Action)
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Creates instance of carousel actions classs
    ''' </summary>
    Public Sub New()
        ' Actions starts as an empty list, so callers can add or loop over it without checking for
        ' Nothing.
        Actions = New List(Of Action)()
    End Sub
#End Region

End Class

''' <summary>
''' Object for storing action settings
''' </summary>
Public Class Action
#Region "Properties"

    ''' <summary>
    ''' Action ID
    ''' </summary>
    ''' <returns></returns>
    Public Property ID As Integer

    ''' <summary>
    ''' Action name
    ''' </summary>
    ''' <returns></returns>
    Public Property Name As String

    ''' <summary>
    ''' Action description
    ''' </summary>
    ''' <returns></returns>
    Public Property Description As String

    ''' <summary>
    ''' List of items tied to this action
    ''' </summary>
    ''' <returns></returns>
    Public Property Items As CatalogResult

#End Region

#Region "Types"
    ''' <summary>
    ''' Enumeration of action types
    ''' </summary>
    Public Enum Types
        ''' <summary>
        ''' Slideshow action
        ''' </summary>
        Slideshow = 1
        ''' <summary>
        ''' Carousel action
        ''' </summary>
        Carousel = 2
        ''' <summary>
        ''' Text action
        ''' </summary>
        Text = 3

    End Enum
#End Region

#Region "Constructors"

    ''' <summary>
    ''' Creates instance of action class
    ''' </summary>
    ''' <param name="id">Action ID</param>
    ''' <param name="name">Action name</param>
    ''' <param name="description">Action description</param>
    Public Sub New(id As Integer, name As String, description As String)
        ' Items is not set here and stays Nothing until assigned, so code reading an action's
        ' items must allow for that.
        Me.ID = id
        Me.Name = name
        Me.Description = description
    End Sub

#End Region
End Class
End Namespace
