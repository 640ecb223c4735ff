' Holds a list of ReplacedNumberItem records, empty at construction, each linking an article ID to
' one number string; several items may share an article ID.
Namespace Entities.TecDoc

    <Serializable()>
    Public Class ReplacedNumbers

        Public Property Items As List(Of ReplacedNumberItem)

        Public Sub New()
            Me.Items = New List(Of ReplacedNumberItem)
        End Sub

    End Class

    <Serializable()>
    Public Class ReplacedNumberItem

        Public Property ArticleID As Long

        Public Property Number As String

        Public Sub New(articleID As Long, number As String)
            Me.ArticleID = articleID
            Me.Number = number
        End Sub

    End Class

End Namespace
