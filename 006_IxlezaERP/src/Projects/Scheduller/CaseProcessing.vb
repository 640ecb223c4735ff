' Builds a timeline of processing steps for one task ID, keyed from 1 upward in workflow order.
' Each step is a CaseProcessingInfo holding the step, its Czech label, a done flag and a date. The
' constructor loads everything at once through LoadData. LoadData reads the current state from
' Task.ProcessingState and each step's date from ProjectItem.
Namespace Projects.Scheduller
    ''' <summary>
    ''' Stav zpracování
    ''' </summary>
    Public Class CaseProcessing
        Inherits SortedList(Of Integer, CaseProcessingInfo)

        Public ReadOnly Property ID As Integer = -1
        Public ReadOnly Property Language As ElvaLia.Culture.Languages

        Public Sub New(ID As Integer, Lang As ElvaLia.Culture.Languages)
            _ID = ID
            _Language = Lang

            ' The data is read only here, so a fresh instance is needed to see later state
            ' changes.
            LoadData()
        End Sub

        Private Sub LoadData()
            Dim State As TaskProcessingStates = Task.ProcessingState(ID)
            ' Canceled and Refused tasks get two steps: received, then the ending. Every other
            ' state gets the full five or six steps.
            Select Case State
                Case TaskProcessingStates.Canceled
                    ' The received step is always marked done. The ending step takes its flag from
                    ' ProjectItem, not from the state.
                    Add(1, New CaseProcessingInfo(TaskProcessingStates.Received, "Přijato", True, CDate(ProjectItem.DateCreated(ID))))
                    Add(2, New CaseProcessingInfo(TaskProcessingStates.Canceled, "Zrušeno", ProjectItem.Canceled(ID), CDate(ProjectItem.DateCanceled(ID))))
                Case TaskProcessingStates.Refused
                    Add(1, New CaseProcessingInfo(TaskProcessingStates.Received, "Přijato", True, CDate(ProjectItem.DateCreated(ID))))
                    Add(2, New CaseProcessingInfo(TaskProcessingStates.Refused, "Zamítnuto", ProjectItem.Rejected(ID), CDate(ProjectItem.DateRejected(ID))))
                Case Else
                    Add(1, New CaseProcessingInfo(TaskProcessingStates.Received, "Přijato", True, CDate(ProjectItem.DateCreated(ID))))
                    ' The done flags rely on TaskProcessingStates values increasing along the
                    ' workflow. For example, with State = InProgress, Assigned and InProgress are
                    ' done and Finished is not.
                    Add(2, New CaseProcessingInfo(TaskProcessingStates.Assigned, "Přiděleno", State >= TaskProcessingStates.Assigned, CDate(ProjectItem.PlanedDateStart(ID))))
                    Add(3, New CaseProcessingInfo(TaskProcessingStates.InProgress, "Zahájeno", State >= TaskProcessingStates.InProgress, CDate(ProjectItem.DateStarted(ID))))
                    Add(4, New CaseProcessingInfo(TaskProcessingStates.Finished, "Dokončeno", State >= TaskProcessingStates.Finished, CDate(ProjectItem.DateTeamFinished(ID))))
                    ' Only tasks that need publishing get a separate sixth step for publication.
                    If ProjectItem.TaskPublishRequired(ID) Then
                        Add(5, New CaseProcessingInfo(TaskProcessingStates.ClosedNotPublished, "Uzavřeno", State >= TaskProcessingStates.ClosedNotPublished, CDate(ProjectItem.DateClosed(ID))))
                        Add(6, New CaseProcessingInfo(TaskProcessingStates.ClosedPublished, "Publikováno", State >= TaskProcessingStates.ClosedPublished, CDate(ProjectItem.DatePublished(ID))))
                    Else
                        ' Without publishing, closing counts as done for any state beyond
                        ' Finished, but not for Finished itself.
                        Add(5, New CaseProcessingInfo(TaskProcessingStates.ClosedNotPublished, "Uzavřeno", State >= TaskProcessingStates.Finished And Not State = TaskProcessingStates.Finished, CDate(ProjectItem.DateClosed(ID))))
                    End If
            End Select

        End Sub

    End Class

    ''' <summary>
    ''' Holds one step of the timeline. Its values are fixed by the constructor.
    ''' </summary>
    Public Class CaseProcessingInfo

        Public ReadOnly Property ProcessStep As TaskProcessingStates = TaskProcessingStates._notset
        Public ReadOnly Property ProcessStepName As String = ""
        Public ReadOnly Property Finished As Boolean = False
        Public ReadOnly Property FinishedDate As Date = Nothing

        Public Sub New(ProcessStep As TaskProcessingStates, ProcessStepName As String, Finished As Boolean, FinishedDate As Date)
            _ProcessStep = ProcessStep
            _ProcessStepName = ProcessStepName
            _Finished = Finished
            _FinishedDate = FinishedDate
        End Sub

    End Class

End Namespace
