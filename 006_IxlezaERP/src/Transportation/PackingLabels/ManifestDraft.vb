' Groups packing labels into one manifest draft per warehouse, origin and binding, identified by
' Key. The constructor fills in the identity fields and prepares the per-type ID lists.
' AddPackingLabel then routes each incoming label either into the ID-keyed label list and its type
' list, or into the single holder for items without a label. The read-only properties derive
' progress and committed counts from that state.
Namespace Transportation.PackingLabels
    Public Class ManifestDraft
        Public Property ID As Integer = -1
        Public Property SystemBranchID As Integer = -1
        Public Property WarehouseID As Integer = -1
        Public Property GeneratedFrom As ManifestGeneratedFrom = ManifestGeneratedFrom._NA
        Public Property GeneratedFromText As String = ""
        Public Property BindingID As Integer = -1
        Public Property BindingName As String = ""
        Public Property ManifestEmail As String = ""
        Public Property CommitPackingLabels As Boolean = False
        ''' <summary>
        ''' Joins WarehouseID, GeneratedFrom and BindingID with underscores, so drafts sharing all
        ''' three values get the same key.
        ''' </summary>
        Public ReadOnly Property Key As String
            Get
                Return WarehouseID & "_" & GeneratedFrom & "_" & BindingID
            End Get
        End Property
        Public Property PackingLabels As New SortedList(Of Integer, PackingLabelForManifestDraft)
        Public Property PackingLabelIDsByTypes As SortedList(Of PackingLabelType, List(Of Integer))
        Public Property ItemsWithoutPackingLabel As PackingLabelForManifestDraft = Nothing
        ''' <summary>
        ''' True as soon as any order items remain, either on the unlabeled holder or on any label;
        ''' false only when every one is empty.
        ''' </summary>
        Public ReadOnly Property IsPickingOrdersInProgress() As Boolean
            Get
                If ItemsWithoutPackingLabel IsNot Nothing AndAlso ItemsWithoutPackingLabel.OrderItems.Count > 0 Then
                    Return True
                Else
                    For Each PackingLabel As PackingLabelForManifestDraft In PackingLabels.Values
                        If PackingLabel.OrderItems.Count > 0 Then Return True
                    Next
                    Return False
                End If
            End Get
        End Property
        ''' <summary>
        ''' With CommitPackingLabels set, only closed labels count; otherwise every label counts.
        ''' For example, with five labels of which two are closed, the result is 2 when committing
        ''' and 5 when not.
        ''' </summary>
        Public ReadOnly Property NumberOfCommittedPackingLabels() As Integer
            Get
                Dim Count As Integer = 0
                If CommitPackingLabels Then
                    For Each PackingLabel As PackingLabelForManifestDraft In PackingLabels.Values
                        If PackingLabel.IsClosed Then
                            Count += 1
                        End If
                    Next
                Else
                    Count = PackingLabels.Count
                End If
                Return Count
            End Get
        End Property
        Public Sub New(ID As Integer, SystemBranchID As Integer, WarehouseID As Integer, GeneratedFrom As ManifestGeneratedFrom, BindingID As Integer, BindingName As String, ManifestEmail As String, CommitPackingLabels As Boolean)
            Me.ID = ID
            Me.SystemBranchID = SystemBranchID
            Me.WarehouseID = WarehouseID
            Me.GeneratedFrom = GeneratedFrom
            GeneratedFromText = Culture.Translation.Translator.EnumItem(GeneratedFrom)
            Me.BindingID = BindingID
            Me.BindingName = BindingName
            Me.ManifestEmail = ManifestEmail
            Me.CommitPackingLabels = CommitPackingLabels
            ' Pre-seeds the Package and Crate lists so AddPackingLabel can index either one
            ' without a missing-key error.
            PackingLabelIDsByTypes = New SortedList(Of PackingLabelType, List(Of Integer))
            PackingLabelIDsByTypes.Add(PackingLabelType.Package, New List(Of Integer))
            PackingLabelIDsByTypes.Add(PackingLabelType.Crate, New List(Of Integer))
        End Sub
        Public Sub AddPackingLabel(PackingLabel As PackingLabelForManifestDraft)
            ' Labels with an ID of zero or less are not stored by ID. They replace
            ' ItemsWithoutPackingLabel instead, so the last such label wins.
            If PackingLabel.ID > 0 Then
                ' A duplicate ID is silently ignored, keeping the first label and avoiding the
                ' SortedList duplicate-key exception.
                If Not PackingLabels.ContainsKey(PackingLabel.ID) Then
                    PackingLabels.Add(PackingLabel.ID, PackingLabel)
                    Select Case PackingLabel.PackageType
                        Case PackingLabelType.Package
                            PackingLabelIDsByTypes(PackingLabelType.Package).Add(PackingLabel.ID)
                        Case PackingLabelType.Crate
                            PackingLabelIDsByTypes(PackingLabelType.Crate).Add(PackingLabel.ID)
                        ' Any type other than Crate is filed under Package.
                        Case Else
                            PackingLabelIDsByTypes(PackingLabelType.Package).Add(PackingLabel.ID)
                    End Select
                End If
            Else
                ItemsWithoutPackingLabel = PackingLabel
            End If
        End Sub
    End Class
End Namespace
