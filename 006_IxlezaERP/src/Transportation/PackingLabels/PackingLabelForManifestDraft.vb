' Represents one packing label in a manifest draft: its number, package type, recipient and closed
' flag, plus three integer-keyed SortedLists of outbound positions, order items and packing label
' items. The outbound-position properties report only the entry with the smallest key, giving ""
' and -1 when there is none.
Namespace Transportation.PackingLabels
Public Class PackingLabelForManifestDraft
    Public Property ID As Integer = -1
    ''' <summary>
    ''' New labels default to the Package type.
    ''' </summary>
    Public Property PackageType As PackingLabelType = PackingLabelType.Package
    Public Property UniqueRecipient As New UniqueRecipient
    Public Property Number As String = ""
    Public Property OutboundPositions As New SortedList(Of Integer, Warehouse.OutboundPositions.OutboundPosition)
    Public Property IsClosed As Boolean = False
    Public Property OrderItems As New SortedList(Of Integer, OrderItemForManifestDraft)
    Public Property PackingLabelItems As New SortedList(Of Integer, PackingLabelItemForManifestDraft)

    Public ReadOnly Property OutboundPositionsText As String
        Get
            Dim Result As String = ""
            If OutboundPositions.Any() Then
                Result = OutboundPositions.First.Value.Name
            End If
            Return Result
        End Get
    End Property
    Public ReadOnly Property OutboundPositionsID As Integer
        Get
            Dim Result As Integer = -1
            If OutboundPositions.Any() Then
                Result = OutboundPositions.First.Value.ID
            End If
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' The state is Waiting while any order item is still attached; an empty OrderItems list means
    ''' Completed.
    ''' </summary>
    Public ReadOnly Property State As ManifestDraftState
        Get
            If OrderItems.Count > 0 Then Return ManifestDraftState.Waiting Else Return ManifestDraftState.Completed
        End Get
    End Property

    Public Sub New(ID As Integer)
        Me.ID = ID
    End Sub

End Class
End Namespace
