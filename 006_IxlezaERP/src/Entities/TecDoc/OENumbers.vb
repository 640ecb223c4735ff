Namespace Entities.TecDoc

    <Serializable()>
    Public Class OENumbers

        ''' <summary>
        ''' Starts as an empty list from the constructor, so callers can add entries without a null
        ''' check.
        ''' </summary>
        Public Property Items As List(Of OENumberItem)

        Public Sub New()
            Me.Items = New List(Of OENumberItem)
        End Sub

    End Class

    ''' <summary>
    ''' Serializable so that an OENumbers instance, whose list holds these items, can be serialized
    ''' with it.
    ''' </summary>
    <Serializable()>
    Public Class OENumberItem

        Public Property ManufacturerName As String

        Public Property Number As String

        ''' <summary>
        ''' The brandName argument is stored in ManufacturerName.
        ''' </summary>
        Public Sub New(brandName As String, number As String)
            Me.ManufacturerName = brandName
            Me.Number = number
        End Sub

    End Class

End Namespace
