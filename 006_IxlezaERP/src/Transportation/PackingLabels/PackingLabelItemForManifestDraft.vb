' Wraps a single packing label item ID, defaulting to -1, for manifest drafts.
Namespace Transportation.PackingLabels
Public Class PackingLabelItemForManifestDraft
    Public Property PackingLabelItemID As Integer = -1

    Public Sub New(PackingLabelItemID As Integer)
        Me.PackingLabelItemID = PackingLabelItemID
    End Sub

End Class
End Namespace
