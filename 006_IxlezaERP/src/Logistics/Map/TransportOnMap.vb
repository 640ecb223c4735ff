Imports System.Drawing

Namespace Logistics.Map

    ''' <summary>
    ''' A transport group on the map; Color starts as Nothing, which is Color.Empty, until
    ''' TransportManagement colors it.
    ''' </summary>
    Public Class TransportOnMap
        Public Property ID As Integer = -1
        Public Property Color As Color = Nothing
        Public Property Name As String = ""
        ''' <summary>
        ''' Keyed by RecipientOnMap.Key, which already embeds this transport's ID.
        ''' </summary>
        Public Property RecipientList As New SortedList(Of String, RecipientOnMap)

    End Class

End Namespace
