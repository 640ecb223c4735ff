Namespace SQLClient
    ''' <summary>
    ''' Which SQLConfiguration slot a command connects through. Internal has no slot of its own and
    ''' falls back to Primary.
    ''' </summary>
    Public Enum DataSourceType
        Primary = 0
        Secondary = 1
        DMSRepository = 2
        Internal = 3
    End Enum

    ''' <summary>
    ''' SQL Server collations named by SQLCollation on Languages.
    ''' </summary>
    Public Enum Collations
        Czech_CI_AS = 0
        Polish_CI_AS = 1
    End Enum
End Namespace
