' All is 0, the default, ahead of Active (1) and Archived (2).
Namespace Company
    Public Enum BranchStatus
        All = 0
        Active = 1
        Archived = 2
    End Enum
End Namespace
