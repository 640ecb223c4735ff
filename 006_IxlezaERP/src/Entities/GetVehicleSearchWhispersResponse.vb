Namespace Entities

    ''' <summary>
    ''' GetVehicleSearchWhispers response model
    ''' </summary>
    <Serializable>
    Public Class GetVehicleSearchWhispersResponse

#Region "Class interface"

        Public Property WhispererHTMLContent As String
        ''' <summary>
        ''' Celkovy pocet poloziek podla zadaneho vyrazu
        ''' </summary>
        Public Property TotalItemsCount As Integer


#End Region

#Region "Constructor"

        ''' <summary>
        ''' Constuctor of a message
        ''' </summary>
        Public Sub New(whispererHTMLContent As String, totalItemsCount As Integer)

            ' TotalItemsCount is stored separately from the HTML; nothing here checks it against
            ' the entries rendered in the fragment.
            Me.WhispererHTMLContent = whispererHTMLContent
            Me.TotalItemsCount = totalItemsCount

        End Sub

#End Region

    End Class

End Namespace
