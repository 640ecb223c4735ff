' Two serializable holders for five custom variable slots: CustomVariable keeps each slot as a
' SortedList keyed by Languages, and CurrentLanguageCustomVariable keeps the same five slots as
' plain strings with no language key.
Imports System.Collections.Generic
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Entities.Siteviews

Namespace Entities.Seo
''' <summary>
''' Seo - definícia vlastných premenných
''' </summary>
<Serializable>
Public Class CustomVariable
    Public Property Variable1 As SortedList(Of Languages, String)
    Public Property Variable2 As SortedList(Of Languages, String)
    Public Property Variable3 As SortedList(Of Languages, String)
    Public Property Variable4 As SortedList(Of Languages, String)
    Public Property Variable5 As SortedList(Of Languages, String)
    ''' <summary>
    ''' The constructor sets nothing, so every list stays Nothing until a caller assigns it.
    ''' </summary>
    Public Sub New()

    End Sub

End Class

''' <summary>
''' Hodnoty vlastných premenných vo vybranom jazyku
''' </summary>
<Serializable>
Public Class CurrentLanguageCustomVariable
    Public Property Variable1 As String
    Public Property Variable2 As String
    Public Property Variable3 As String
    Public Property Variable4 As String
    Public Property Variable5 As String
    ''' <summary>
    ''' The constructor sets nothing, so every slot starts as Nothing.
    ''' </summary>
    Public Sub New()

    End Sub
End Class

End Namespace
