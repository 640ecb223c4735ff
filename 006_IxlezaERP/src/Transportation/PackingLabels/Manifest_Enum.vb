Imports System.ComponentModel

Namespace Transportation.PackingLabels
    ''' <summary>
    ''' Stav rozepsaneho manifestu
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ManifestDraftState
        ''' <summary>
        ''' Undecided is -1 and no member has 0, so a default value matches none.
        ''' </summary>
        Undecided = -1
        Completed = 1
        Waiting = 2
    End Enum
    ''' <summary>
    ''' Ze ktere entity doslo ke generovani manifestu
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ManifestGeneratedFrom
        ''' <summary>
        ''' Here _NA is 0, unlike in ManifestDraftState, so a default reads as _NA.
        ''' </summary>
        <Description("-")>
        _NA = 0
        <Description("Skupina doprav")>
        TransportParentGroup = 1
        <Description("Doprava")>
        Transport = 2
    End Enum
    Public Enum PackingLabelCloseStates
        ''' <summary>
        ''' All is 0 and is the default; OnlyOpened is 1 and OnlyClosed 2.
        ''' </summary>
        <Description("Všechny")> All = 0
        <Description("Pouze otevřené")> OnlyOpened
        <Description("Pouze uzavřené")> OnlyClosed
    End Enum
End Namespace
