' Holds one translated text under its key, either with a record ID and language or with the
' original text beside it.
Imports Ixleza.ElvaLia

Namespace Entities
Public Class TranslationItem

#Region "Properties"

    Public Property ID As Integer
    Public Property Key As String
    Public Property OriginalText As String
    Public Property Text As String
    Public Property Language As ElvaLia.Culture.Languages

#End Region

#Region "Ctor"

    ''' <summary>
    ''' OriginalText is left as Nothing with this constructor.
    ''' </summary>
    Public Sub New(id As Integer, key As String, text As String, language As ElvaLia.Culture.Languages)
        Me.ID = id
        Me.Key = key
        Me.Text = text
        Me.Language = language
    End Sub

    ''' <summary>
    ''' ID stays zero and Language keeps its default value with this constructor.
    ''' </summary>
    Public Sub New(key As String, originalText As String, text As String)
        Me.Key = key
        Me.OriginalText = originalText
        Me.Text = text
    End Sub

#End Region

End Class
End Namespace
