Namespace Entities

    ''' <summary>
    ''' GetSearchWhispers response model
    ''' </summary>
    <Serializable>
    Public Class GetSearchWhispersResponse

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

            ' The count and the HTML are independent values; zero is a valid count, and nothing
            ' ties it to the rendered entries.
            Me.WhispererHTMLContent = whispererHTMLContent
            Me.TotalItemsCount = totalItemsCount

        End Sub

#End Region

    End Class

End Namespace
