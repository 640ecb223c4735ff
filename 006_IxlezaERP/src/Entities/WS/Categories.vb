' Carries a category tree for the service contract: a CrossID plus Items and Shortcuts lists of
' CategoryItem. It is either built empty or converted from an Entities.Categories, with each item
' deep-converted through the CategoryItem constructor.
Namespace Entities.WS
    <System.Runtime.Serialization.DataContract([Name]:="Categories")>
    Public Class Categories
        <System.Runtime.Serialization.DataMember>
        Public Property CrossID As Integer
        <System.Runtime.Serialization.DataMember>
        Public Property Items() As List(Of CategoryItem)
        <System.Runtime.Serialization.DataMember>
        Public Property Shortcuts() As List(Of CategoryItem)

        Sub New()
            Me.Items = New List(Of CategoryItem)
            Me.Shortcuts = New List(Of CategoryItem)
        End Sub

        ''' <summary>
        ''' Both lists start empty, so callers can add entries without a null check.
        ''' </summary>
        Sub New(crossID As Integer)
            Me.Items = New List(Of CategoryItem)
            Me.Shortcuts = New List(Of CategoryItem)
            Me.CrossID = crossID
        End Sub

        ''' <summary>
        ''' The source and its Items and Shortcuts lists must not be Nothing, since all three are
        ''' read directly; each entry becomes a new CategoryItem in the same order.
        ''' </summary>
        Sub New(categoryItem As Entities.Categories)
            Me.Items = New List(Of CategoryItem)
            Me.Shortcuts = New List(Of CategoryItem)
            Me.CrossID = categoryItem.CrossID
            Me.Items = categoryItem.Items.Select(Function(x) New CategoryItem(x)).ToList
            Me.Shortcuts = categoryItem.Shortcuts.Select(Function(x) New CategoryItem(x)).ToList
        End Sub

    End Class
End Namespace
