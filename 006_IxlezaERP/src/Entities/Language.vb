' Describes a language by numeric ID, name and three separate code strings.
Namespace Entities
Public Class Language

#Region "Properties"

    Public Property ID As Integer
    Public Property Name As String
    Public Property Code As String
    Public Property ISOCode As String
    Public Property LocaleCode As String

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Marks an unset language with ID -1 and empty strings rather than Nothing, so callers can
    ''' read the text fields without null checks.
    ''' </summary>
    Public Sub New()
        ID = -1
        Name = String.Empty
        Code = String.Empty
        ISOCode = String.Empty
        LocaleCode = String.Empty
    End Sub

    Public Sub New(id As Integer, name As String, code As String, isoCode As String, localeCode As String)
        Me.ID = id
        Me.Name = name
        Me.Code = code
        Me.ISOCode = isoCode
        Me.LocaleCode = localeCode
    End Sub

#End Region

End Class
End Namespace
