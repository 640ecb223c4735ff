' Closes the generic delivery note base over DeliveryNote, DeliveryNoteAmount and
' DeliveryNoteItem, and leaves construction to subclasses.
Namespace Documents.DeliveryNotes
    Public MustInherit Class DeliveryNote
        Inherits DeliveryNote(Of DeliveryNote, DeliveryNoteAmount, DeliveryNoteItem)

        Protected Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace
