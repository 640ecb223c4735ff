' Describes an abstract document attached to a catalogue article: identity fields fixed by the
' constructor, editable display fields, and a composite key. Subclasses produce the document's
' image through BinnaryFormat and may use the shared helper that downloads an image from a URL.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Net

Namespace Catalogs
<TypeConverter(GetType(ExpandableObjectConverter))>
Public MustInherit Class ArticleDocument

    Public Sub New(ID As String, Name As String, Source As DocumentSource, Category As DocumentCategory, File As String, TypeName As String)
        _ID = ID
        _Name = Name
        _Source = Source
        _Category = Category
        _File = File
        _TypeName = TypeName
    End Sub

    Public ReadOnly Property ID As String = ""
    Public ReadOnly Property Name As String = ""
    Public ReadOnly Property Source As DocumentSource = DocumentSource.URL
    Public ReadOnly Property Category As DocumentCategory
    Public ReadOnly Property File As String = ""
    Public ReadOnly Property TypeName As String = ""
    Public Property IsFeedImage As Boolean = False
    Public Property URL As String = ""
    Public Property BrandID As Integer = -1
    Public Property Text As String = ""
    Public Property SortIndex As Integer = 0
    ''' <summary>
    ''' Combines the trimmed ID with the enum name, so ID " 42 " from URL gives "42_URL".
    ''' </summary>
    Public ReadOnly Property Key As String
        Get
            Return Me.ID.Trim + "_" + Me.Source.ToString
        End Get
    End Property

    Public MustOverride Function BinnaryFormat() As Image

    ''' <summary>
    ''' Downloads the whole body into memory before decoding; the MemoryStream is left open because
    ''' an Image loaded from a stream needs it for its lifetime.
    ''' </summary>
    Protected Function ImageFromURL(URL As String) As Image

        Try
            Using WC As New WebClient()
                Dim data As Byte() = WC.DownloadData(URL.Trim)

                Dim mem As New MemoryStream(data)
                Return Image.FromStream(mem)

            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
End Namespace
