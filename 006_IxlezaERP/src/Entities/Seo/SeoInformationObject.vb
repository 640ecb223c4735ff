' Groups five per-language texts, each a SortedList keyed by ElvaLia.Culture.Languages, which
' keeps entries in key order and throws on a duplicate key in Add.
Namespace Entities.Seo
    <Serializable()>
    Public Class SeoInformationObject

#Region "Properties"

        ''' <summary>
        ''' Leaves all five lists Nothing, so a caller must assign one before adding to or reading
        ''' it.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Property Title As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property Description As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property ParametersTitle As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property OENumbersTitle As SortedList(Of ElvaLia.Culture.Languages, String)
        Public Property CarApplicationsTitle As SortedList(Of ElvaLia.Culture.Languages, String)

#End Region

    End Class
End Namespace
