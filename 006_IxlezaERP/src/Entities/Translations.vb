' Stores translated texts keyed by a key and a language, and looks one up with a case-insensitive
' key match.
Imports Ixleza.ElvaLia.Culture

Namespace Entities
Public Class Translations

    Public Property Items As List(Of TranslationItem)

    Public Function GetText(key As String, language As Languages) As String
        ' Scans the list twice, Exists then Find, and returns the first match's text; for example,
        ' key "Save" finds an item keyed "SAVE" in the same language, while no match returns
        ' Nothing.
        If Items.Exists(Function(x) x.Key.ToLower = key.ToLower And x.Language = language) Then
            Return Items.Find(Function(x) x.Key.ToLower = key.ToLower And x.Language = language).Text
        Else
            Return Nothing
        End If
    End Function


    Public Sub New()

        Items = New List(Of TranslationItem)

    End Sub

    Public Enum EditorFilters
        All = 1
        Untranslated = 2
    End Enum

End Class
End Namespace
