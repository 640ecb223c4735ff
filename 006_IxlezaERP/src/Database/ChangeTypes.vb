Namespace Database
#Region "ChangeTypes"
    ''' <summary>
    ''' Typy Uprava/Vytvoření/Smazaní entity
    ''' </summary>
    Public Enum ChangeTypes
        ''' <summary>
        ''' Values 0, 5 and 9 are not consecutive, so avoid arithmetic on them.
        ''' </summary>
        Edit = 0
        Created = 5
        Delete = 9
    End Enum
#End Region
End Namespace
