' Defines event-argument classes, each deriving from System.EventArgs, that carry data for search,
' login, logout and user-change events. Each constructor sets its properties, which stay publicly
' writable afterwards. SmartSearchArgs and SearchArgs hold the same search type, sub-type and
' text; only SmartSearchArgs nests a Targets enum. LogoutArgs carries no data and only signals the
' event.
Namespace Entities
Public Class SmartSearchArgs
    Inherits System.EventArgs

    ''' <summary>
    ''' Values start at 1; nothing here links them to SearchType, which is a plain Integer.
    ''' </summary>
    Public Enum Targets
        Search = 1
        ConstructionGroup = 2
    End Enum

#Region "Properties"

    ''' <summary>
    ''' Typ hledání
    ''' </summary>
    Public Property SearchType As Integer

    ''' <summary>
    ''' Vedlejší typ hledání
    ''' </summary>
    Public Property SubSearchType As Integer

    Public Property Text As String

#End Region


#Region "Constructor"

    Public Sub New(ByVal searchType As Integer, ByVal subSearchType As Integer, ByVal text As String)
        Me.SearchType = searchType
        Me.SubSearchType = subSearchType
        Me.Text = text
    End Sub

#End Region

End Class


Public Class UserChangeArgs
    Inherits System.EventArgs

    ''' <summary>
    ''' Stored as one string; its format is not defined here.
    ''' </summary>
    Public Property Credentials As String

    Public Sub New(ByVal credentials As String)
        Me.Credentials = credentials
    End Sub

End Class

Public Class LoginArgs
    Inherits System.EventArgs

    Public Property Username As String

    Public Property Password As String

    Public Sub New(ByVal userName As String, ByVal password As String)
        Me.Username = userName
        Me.Password = password
    End Sub

End Class

Public Class LogoutArgs
    Inherits System.EventArgs

End Class

Public Class SearchArgs
    Inherits System.EventArgs

#Region "Properties"

    ''' <summary>
    ''' Typ hledání
    ''' </summary>
    Public Property SearchType As Integer

    ''' <summary>
    ''' Vedlejší typ hledání
    ''' </summary>
    Public Property SubSearchType As Integer

    Public Property Text As String

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Same assignments as the SmartSearchArgs constructor, with no checks on text or types.
    ''' </summary>
    Public Sub New(ByVal searchType As Integer, ByVal subSearchType As Integer, ByVal text As String)
        Me.SearchType = searchType
        Me.SubSearchType = subSearchType
        Me.Text = text
    End Sub

#End Region

End Class
End Namespace
