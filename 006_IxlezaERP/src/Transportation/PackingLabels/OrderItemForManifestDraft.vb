' Pairs one release item ID, which defaults to -1, with its unique recipient for a manifest draft.
Namespace Transportation.PackingLabels
Public Class OrderItemForManifestDraft
    Public Property ReleaseItemID As Integer = -1
    Public Property UniqueRecipient As New UniqueRecipient

    Public Sub New(ReleaseItemID As Integer)
        Me.ReleaseItemID = ReleaseItemID
    End Sub

End Class
End Namespace
