' Enumerates the filters for project task lists and term views, together with task processing
' states and task states.
Imports System.ComponentModel

Namespace Projects.Scheduller
    Public Enum ListGroupStyle
        All = -1
        MyGroup = 0
        ImAttached = 1
        ImWatching = 2
        ToPublish = 5
    End Enum

    ''' <summary>
    ''' All = -1 is declared last but is the lowest value.
    ''' </summary>
    Public Enum ListTermViewType
        Active = 0
        Finished = 2
        All = -1
    End Enum

    ''' <summary>
    ''' Values do not follow the workflow order: Finished = 22 sits between InProgress = 2 and
    ''' Closed = 3, and the closed variants 32 and 33 extend Closed's 3. A numeric sort therefore
    ''' puts Finished (22) after Refused (5), and _notset = -1 has no caption.
    ''' </summary>
    Public Enum TaskProcessingStates
        _notset = -1
        <Description("Přijato")> Received = 0
        <Description("Přidělěno")> Assigned = 1
        <Description("Probíhá")> InProgress = 2
        <Description("Dokončeno")> Finished = 22
        <Description("Uzavřeno")> Closed = 3
        <Description("Uzavřeno (nepublikováno)")> ClosedNotPublished = 32
        <Description("Uzavřeno (publikováno)")> ClosedPublished = 33
        <Description("Uzavřeno (zrušeno)")> Canceled = 4
        <Description("Uzavřeno (zamítnuto)")> Refused = 5
    End Enum

    Public Enum TasktStates
        _NA = -1
        IsNew = 0
        InProgress = 1
        IsWaitingForCustomerInteraction = 5
        IsWaitingForCustomerPaymentConfirmation = 6
        IsPaymentConfirmed = 7
        IsChanged = 15
        IsClosed = 100
    End Enum
End Namespace
