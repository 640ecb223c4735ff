' Holds a set of per-language text values, each a SortedList keyed by ElvaLia.Culture.Languages,
' plus one CustomVariable object. Only CustomVariable is created with the instance, while every
' SortedList starts as Nothing and must be assigned before use. Most values come in pairs with a
' second property ending in 2, and ZipCode has no such partner.
Namespace Entities.Seo
    <Serializable()>
    Public Class Tags

#Region "Properties"

        ''' <summary>
        ''' Indexing a list with a language it lacks throws KeyNotFoundException, so TryGetValue is
        ''' the way to read a value that may be missing.
        ''' </summary>
        Public Property Eshop As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Company As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Sep As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Sep2 As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Email As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Email2 As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Phone As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Phone2 As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Street As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Street2 As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Address As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Address2 As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property City As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property City2 As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property ZipCode As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Region As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Region2 As SortedList(Of ElvaLia.Culture.Languages, String)
        ''' <summary>
        ''' The initializer creates this object for each new Tags, so it is not Nothing unless a
        ''' caller assigns Nothing to it.
        ''' </summary>
        Public Property CustomVariable As CustomVariable = New CustomVariable


#End Region

    End Class
End Namespace
