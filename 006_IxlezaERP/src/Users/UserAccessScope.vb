Namespace Users
    ''' <summary>
    ''' Holds a user's default branch and warehouse, whether each may be changed, and the extra
    ''' branches the user may access.
    ''' </summary>
    Public Class UserAccessScope
        Public Property IDBranch As Integer = -1
        Public Property IDWarehouse As Integer = -1
        Public Property AllowBranchSelect As Boolean = False
        Public Property AccessibleBranches As New List(Of Integer)
        Public Property AllowWarehouseSelect As Boolean = False

        ''' <summary>
        ''' Neither getter nor setter of User.AccessScope reads or writes this flag.
        ''' </summary>
        Public Property AllowViewAllDocuments As Boolean = False

        ''' <summary>
        ''' False when no branches are listed, or when the only entry is the default branch.
        ''' Example: {5} with IDBranch 5 gives False; {5, 3} gives True.
        ''' </summary>
        Public ReadOnly Property AccessibleBranchesConfigured As Boolean
            Get
                If AccessibleBranches.Count = 0 Then
                    Return False
                ElseIf AccessibleBranches.Count = 1 AndAlso AccessibleBranches(0) = IDBranch Then
                    Return False
                End If
                Return True
            End Get
        End Property

    End Class
End Namespace
