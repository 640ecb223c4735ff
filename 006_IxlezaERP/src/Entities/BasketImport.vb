Namespace Entities

    Public Class BasketImport

        'Predavame z webu do BL
        Public Property Items As List(Of BasketImportItem)
        ''' <summary>
        ''' Items starts empty, never Nothing, so callers can add to it directly.
        ''' </summary>
        Public Sub New()
            Me.Items = New List(Of BasketImportItem)
        End Sub

    End Class

End Namespace
