' Wraps the PROJECT_Items table and its team table PROJECT_Items_Team behind shared, ID-keyed
' members of ProjectItem. Most of them open their own SQLCommand, run one concatenated SQL
' statement and, on an exception, log it and fall back to False, -1, Date.MinValue, DBNull or an
' empty string. Create adds a row through Table.AddRow and then fills its columns with one UPDATE.
' The start, finish, publish and cancel members set a flag and its date only while the flag is
' still unset, and the finishing members call the starting ones so that a finished item is also
' marked started. UpdateStatusByUser combines the charge flags, the newest note's WaitForPartner
' flag and the closed flags into a new IDState and writes it through TaskStatus. Most writers, and
' several readers, raise EventsPrivate.ProjectTaskChanged through UIPrivate.AddEvent.
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient.Utils
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Partners
Imports Ixleza.ERP.Beacon.Controler
Imports Ixleza.ERP.Beacon
Imports Ixleza.ERP.DMS
Imports Ixleza.ElvaLia.SQLClient

Namespace Projects.Scheduller

    ''' <summary>
    ''' Holds no instance state: every member is Shared and takes the row ID, so each call reads
    ''' from or writes to the database directly and nothing is cached between calls.
    ''' </summary>
    Public Class ProjectItem
        ''' <summary>
        ''' Describes one team member's progress on a task, as derived by UserTeamItemState from the
        ''' Started and Finished columns of PROJECT_Items_Team; _NA (-1) marks a state that cannot
        ''' be determined, including a missing row or a failed read.
        ''' </summary>
        Enum UserTeamItemStates
            _NA = -1
            none = 0
            started = 1
            Finished = 2
        End Enum

        ''' <summary>
        ''' In-memory summary of planned versus finished team hours for one task, filled by
        ''' TaskInfo; it never touches the database itself.
        ''' </summary>
        Public Class TaskRealizationInfo

            ''' <summary>
            ''' Defaults to -1 but is always overwritten by the constructor, which TaskInfo calls
            ''' with the task ID.
            ''' </summary>
            Public Property ID As Integer = -1

#Region "Konstruktor"
            Public Sub New(ID As Integer)
                Me.ID = ID
            End Sub

#End Region

            ''' <summary>
            ''' Sum of PlanedHours over the team rows that TaskInfo reads; it stays 0 when the read
            ''' fails.
            ''' </summary>
            Public Property HourTotal As Double = 0.00

            ''' <summary>
            ''' Sum of PlanedHours over only those team rows that have both a Started and a Finished
            ''' date, so it can never exceed HourTotal when both come from the same read.
            ''' </summary>
            Public Property HourFinished As Double = 0.00
            ''' <summary>
            ''' Percentage of planned hours already finished, clamped to the range 0 to 100; the
            ''' Double result is converted implicitly to Integer on return.
            ''' </summary>
            Public ReadOnly Property PercentFinished() As Integer
                Get
                    ' With no planned hours (HourTotal 0, including a failed TaskInfo read) there
                    ' is nothing left to do, so the task counts as fully done and 100 is returned.
                    If HourTotal > 0.00 Then
                        ' Worked example: HourTotal 8 and HourFinished 6 give 100 / 8 * 6 = 75;
                        ' HourTotal 3 and HourFinished 1 give 33.33, which becomes 33 on the
                        ' Integer conversion.
                        Dim Pom As Double = 100 / HourTotal * HourFinished
                        ' Caps the value at 100 for the case where the two totals were set
                        ' independently and HourFinished exceeds HourTotal.
                        If Pom <= 100 Then
                            Return Pom
                        Else
                            Return 100
                        End If
                    Else
                        ' A HourTotal of zero or less also reports 100, so an empty team looks
                        ' finished rather than not started.
                        Return 100
                    End If
                End Get
            End Property

        End Class

        ''' <summary>
        ''' Creates a standalone task row and returns its new ID, or -1 on failure. The work is done
        ''' in two steps: Table.AddRow reserves the row and supplies the ID, then a single UPDATE
        ''' sets every working column to a fresh-task state: not started, not finished, not
        ''' cancelled or rejected, not charged, visible in events, with no planned dates. Callers
        ''' must treat -1 as failure, because the row is deleted again when the UPDATE fails.
        ''' </summary>
        Public Shared Function Create(IDPartner As Integer, IDPartnerUser As Integer, IDSupervisor As Integer, IDType As Integer, IDGroup As Integer, Priority As Integer,
         Subject As String, Description As String, PlanedHours As Double, IDCRMItem As Integer, IDProject As Integer, IDPredecessor As Integer) As Integer
            ' Starts at -1 so that the Catch block can tell whether AddRow produced a row that
            ' needs cleaning up; if AddRow itself throws, the value stays -1 and nothing is
            ' deleted.
            Dim IDTaskItem As Integer = -1
            Try
                ' The UPDATE below is keyed on this ID, so it must exist before the command is
                ' built.
                IDTaskItem = Table.AddRow("PROJECT_Items")

                Using oCMD = New SQLClient.SQLCommand
                    ' PlanedHours is formatted with the invariant culture, so 2.5 is written as
                    ' 2.5 rather than a culture-specific "2,5" that would split the value inside
                    ' the SQL text. IDCountry and ChargeIDCurrency are copied from the partner at
                    ' creation time, so later changes to the partner do not reach this row.
                    ' IDUserCreated comes from the current session user, while IDUserChanged
                    ' starts at -1 and Duration_Days starts at 1.
                    oCMD.CommandText = "UPDATE      PROJECT_Items " &
                                          "SET         IsProject=0, " &
                                          "            Duration_Days= " & 1 & ", " &
                                          "            Duration_Hours=" & 0 & ", " &
                                          "            PlanedDate_Start=NULL, " &
                                          "            PlanedDate_Finish=NULL, " &
                                          "            PlanedHours=" & PlanedHours.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", " &
                                          "			 IDSupervisor=" & IDSupervisor & ", " &
                                          "            IDPredecessor=" & IDPredecessor & ", " &
                                          "            IDTemplateItem=" & -1 & ", " &
                                          "            DependentOnThirdParty=" & 0 & " , " &
                                          "            TaskName='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Subject, 50) & "', " &
                                          "            TaskStarted=0, " &
                                          "            TaskStartedDate=NULL, " &
                                          "            TaskFinished=0, " &
                                          "            TaskFinishedDate=NULL, " &
                                          "            TaskCancelled=0, " &
                                          "            TaskCancelledDate=NULL, " &
                                          "            TaskCancelledReason='', " &
                                          "            TaskRejected=0, " &
                                          "            TaskRejectedDate=NULL, " &
                                          "            TaskRejectedReason='', " &
                                          "            Description='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Description, 4000) & "', " &
                                          "            Priority=" & Priority & ", " &
                                          "            IDUserCreated=" & Session.Info.User.ID & ", " &
                                          "            CreatedDate = GetDate() , " &
                                          "			 IDProject=" & IDProject & ", " &
                                          "             IDUserChanged=" & -1 & ", " &
                                          "            IDPartner=" & IDPartner & ", " &
                                          "            IDPartnerUser=" & IDPartnerUser & ", " &
                                          "			 IDType=" & IDType & ", " &
                                          "			 IDGroup=" & IDGroup & ", " &
                                          "			 IDCountry=" & Partner.IDCountry(IDPartner) & ", " &
                                          "            ChangedDate=GetDate() , " &
                                          "            ViewInEvents=1, " &
                                          "            EventDate=NULL, " &
                                          "            IsCharged=0, " &
                                          "            ChargePerHour=0.00, " &
                                          "            ChargeTotal=0.00, " &
                                          "            ChargeConfirmed=0, " &
                                          "            ChargeConfirmedDate=NULL, " &
                                          "            ChargeFinished=0, " &
                                          "            ChargeFinishedDate=NULL, " &
                                          "			 ChargeIDCurrency=" & Partner.IDCurrency(IDPartner) & ", " &
                                          "			 IDCRMItem=" & IDCRMItem & " " &
                                          "WHERE       ID=" & IDTaskItem
                    oCMD.ExecuteNonQuery()
                End Using

                Return IDTaskItem
            Catch ex As Exception
                ' A half-initialised row is removed through Delete, which also clears the
                ' dependent tables for that ID, so a failed Create leaves nothing behind apart
                ' from the log entry.
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                If IDTaskItem > 0 Then
                    Delete(IDTaskItem)
                End If
                Return -1
            Finally
                ' Runs on both success and failure, so listeners are notified even when Create
                ' returns -1.
                UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
            End Try
        End Function
        ''' <summary>
        ''' Reads and writes the ChargeFinished flag of one item; a NULL column reads as False, and
        ''' a failed read also returns False.
        ''' </summary>
        Shared Property ChargeFinished(ID As Integer) As Boolean
            Get
                Try
                    Using oCmd As New SQLCommand
                        ' isnull turns a missing flag into 0, so the string conversion to Boolean
                        ' only ever sees a real value when the row exists.
                        oCmd.CommandText = "SELECT      isnull(ChargeFinished,0) as ChargeFinished " &
                                           "FROM        PROJECT_Items with (nolock) WHERE       ID=" & ID
                        Return oCmd.ExecuteScalar(2).ToString.ToBoolean
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Get
            Set(value As Boolean)
                Try
                    Using oCmd As New SQLCommand
                        If value = True Then
                            ' Sets the flag and stamps ChargeFinishedDate only if it is still
                            ' NULL, so setting True a second time keeps the original finish date.
                            oCmd.CommandText = "UPDATE      PROJECT_Items SET         ChargeFinished=1, " &
                            "            ChargeFinishedDate = (CASE WHEN ChargeFinishedDate is NULL THEN GetDate() ELSE ChargeFinishedDate END) WHERE       ID=" & ID
                        Else
                            ' Clearing the flag also clears the date, so a later True starts a new
                            ' finish date.
                            oCmd.CommandText = "UPDATE      PROJECT_Items SET         ChargeFinished=0, " &
                          "            ChargeFinishedDate = null WHERE       ID=" & ID
                        End If
                        oCmd.ExecuteNonQuery(2)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Set
        End Property

#Region "Datumy"
        ''' <summary>
        ''' Untyped (Object) property holding the planned start date; reads return Date.MinValue
        ''' when the select fails.
        ''' </summary>
        Shared Property PlanedDateStart(ID As Integer)
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT      PlanedDate_Start " &
                                           " FROM        PROJECT_Items with (nolock) WHERE       ID=" & ID
                        Return oCmd.ScalarDate(Date.MinValue)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return Date.MinValue
                End Try
            End Get
            Set(ByVal value)
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "UPDATE      PROJECT_Items SET         PlanedDate_Start = " & Ixleza.ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(value, False) & " WHERE       ID=" & ID
                        oCmd.ExecuteNonQuery(2)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Set
        End Property
        ''' <summary>
        ''' Planned finish date, handled like PlanedDateStart except that the write passes different
        ''' arguments to ToSQLDate, including the text "Null".
        ''' </summary>
        Shared Property PlanedDateFinish(ID As Integer)
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT      PlanedDate_Finish " &
                                           " FROM        PROJECT_Items with (nolock) WHERE       ID=" & ID
                        Return oCmd.ScalarDate(Date.MinValue)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return Date.MinValue
                End Try
            End Get
            Set(ByVal value)
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "UPDATE      PROJECT_Items SET         PlanedDate_Finish = " & Ixleza.ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(value, True, "Null") & " WHERE       ID=" & ID
                        oCmd.ExecuteNonQuery(2)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Recomputes a task's IDState from its current database state and stores it through
        ''' TaskStatus. It reads five inputs: the current state, whether the newest task note waits
        ''' for the partner, whether the task is charged, whether the charge is confirmed, and
        ''' whether the task is closed (finished, rejected or cancelled). The nested Ifs pick the
        ''' first matching case, a closed task then overrides everything, and an undecided result
        ''' falls back to InProgress. CancelTask calls this right after cancelling.
        ''' </summary>
        Public Shared Sub UpdateStatusByUser(ID As Integer, Changed As Boolean)

            'prevzeti aktualniho stavu tasku
            Dim ACtualState As TasktStates = TaskStatus(ID)

            'priprava pro urceni noveho stavu
            Dim NewState As TasktStates = TasktStates._NA

            ' Looks only at the newest note of type UKOL attached to this task, so an older note
            ' that waited for the partner no longer matters once a newer one does not.
            Dim WaitingForCustomerResponse As Boolean = LastItemRequirePartnerResponse(ID, AttachmentDocuments.UKOL)
            Dim PaymentRequired As Boolean = ProjectItem.PaymentRequired(ID)
            Dim PaymentConfirmed As Boolean = ProjectItem.PaymentConfirmed(ID)
            Dim TaskChanged As Boolean = Changed
            Dim Closed As Boolean = IsClosed(ID)

            'urceni noveho stavu
            If PaymentRequired And Not PaymentConfirmed And WaitingForCustomerResponse Then
                ' Charged but unconfirmed: the task waits for payment regardless of note state,
                ' which is why the next branch repeats the same result for the case with no
                ' pending note.
                NewState = TasktStates.IsWaitingForCustomerPaymentConfirmation
            Else
                If PaymentRequired And Not PaymentConfirmed And Not WaitingForCustomerResponse Then
                    NewState = TasktStates.IsWaitingForCustomerPaymentConfirmation
                Else
                    ' Charged and paid, but the newest note waits for the partner: the task waits
                    ' for customer interaction.
                    If PaymentRequired And PaymentConfirmed And WaitingForCustomerResponse Then
                        NewState = TasktStates.IsWaitingForCustomerInteraction
                    Else
                        ' Not charged and waiting for the partner: also customer interaction;
                        ' charged tasks never reach this branch unpaid, because the first two
                        ' branches catch them.
                        If Not PaymentRequired And WaitingForCustomerResponse Then
                            NewState = TasktStates.IsWaitingForCustomerInteraction
                        Else
                            ' A paid task moves to IsPaymentConfirmed only on the transition out
                            ' of IsWaitingForCustomerPaymentConfirmation. For example,
                            ' IsCharged=1, ChargeConfirmed=1, no pending note and a current state
                            ' of payment confirmation give IsPaymentConfirmed.
                            If PaymentRequired And PaymentConfirmed And Not WaitingForCustomerResponse And ACtualState = TasktStates.IsWaitingForCustomerPaymentConfirmation Then
                                NewState = TasktStates.IsPaymentConfirmed
                            Else
                                ' Paid with no pending note and any other current state except
                                ' customer interaction gives InProgress; with customer interaction
                                ' as the current state the result stays _NA, and the fallback
                                ' below also turns that into InProgress.
                                If PaymentRequired And PaymentConfirmed And Not WaitingForCustomerResponse And ACtualState <> TasktStates.IsWaitingForCustomerInteraction Then
                                    NewState = TasktStates.InProgress
                                Else
                                    If Not TaskChanged Then
                                        'nyni se konci s implicitni hodnotou - zadna akce se neprovadi
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Finished, rejected or cancelled always wins over the charge and note logic computed
            ' above.
            If Closed Then
                NewState = TasktStates.IsClosed
            End If

            ' Every remaining case ends as InProgress, for example an uncharged task with no
            ' pending note, so _NA is never written.
            If NewState = TasktStates._NA Then
                NewState = TasktStates.InProgress
            End If

            'novy stav do propertky
            TaskStatus(ID) = NewState

        End Sub

#Region "Task State"
        ''' <summary>
        ''' The task's workflow state stored as an integer in IDState; a NULL column reads as 0, and
        ''' a failed read returns IsNew.
        ''' </summary>
        Shared Property TaskStatus(ID As Integer) As TasktStates
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT isnull(IDState,0) FROM  PROJECT_Items WHERE  ID=" & ID
                        Return oCmd.ScalarInt32(-1)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return TasktStates.IsNew
                End Try
            End Get
            Set(ByVal value As TasktStates)
                Try
                    Using oCmd As New SQLCommand
                        ' The CASE sees the row's old IDState, so StateChangeDate changes only
                        ' when the state actually changes and rewriting the same state keeps the
                        ' original date. When IDState is NULL, the comparison is unknown and the
                        ' date is left as it was.
                        oCmd.CommandText = "UPDATE PROJECT_Items SET IDState=" & value & ", StateChangeDate = (CASE WHEN IDState != " & value & " THEN GetDate() ELSE StateChangeDate END) WHERE  ID=" & ID
                        oCmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Finally
                    UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
                End Try
            End Set
        End Property

        ''' <summary>
        ''' True when the newest note (by POZNAMKY.Datum) of the given document type attached to
        ''' this ID has WaitForPartner set; a NULL flag counts as 0, and errors return False.
        ''' </summary>
        Shared ReadOnly Property LastItemRequirePartnerResponse(ID As Integer, Typ As AttachmentDocuments) As Boolean
            Get
                Try
                    Using oCmd As New SQLCommand
                        ' ORDER BY Datum desc with Top 1 picks the latest note; notes with the
                        ' same Datum have no defined order between them.
                        Dim SQL = "SELECT Top 1 isnull(WaitForPartner,0) as WaitForPartner FROM  POZNAMKY " &
                                     " WHERE     ID_Doklad=" & ID & " AND " &
                                                "			ID_Typ=" & Typ &
                                                " ORDER BY  POZNAMKY.Datum desc "

                        oCmd.CommandText = SQL
                        Return oCmd.ScalarBoolean
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Reports the IsCharged column and returns the same value as the IsCharged getter;
        ''' UpdateStatusByUser uses it as the charge-required input.
        ''' </summary>
        Shared ReadOnly Property PaymentRequired(ID As Integer) As Boolean
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT isnull(IsCharged,0) FROM  PROJECT_Items WHERE  ID=" & ID
                        Return oCmd.ScalarBoolean
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Get
        End Property

        Shared ReadOnly Property PaymentConfirmed(ID As Integer) As Boolean
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT isnull(ChargeConfirmed,0) FROM  PROJECT_Items WHERE  ID=" & ID
                        Return oCmd.ScalarBoolean
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Returns -1 both when the column is NULL and when the read fails, so callers cannot tell
        ''' a missing supervisor from an error.
        ''' </summary>
        Shared ReadOnly Property IDSupervisor(ID As Integer) As Integer
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT isnull(IDSupervisor,-1) FROM  PROJECT_Items WHERE  ID=" & ID
                        Return oCmd.ScalarInt32(-1)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Get
        End Property

        Shared ReadOnly Property IDPartner(ID As Integer) As Integer
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT isnull(IDPartner,-1) FROM  PROJECT_Items WHERE  ID=" & ID
                        Return oCmd.ScalarInt32(-1)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Get
        End Property

#Region "IsCharged"
        ''' <summary>
        ''' Reads or sets the IsCharged flag; the setter writes 1 or 0 and does not touch any of the
        ''' Charge* amount or date columns.
        ''' </summary>
        Shared Property IsCharged(ID As Integer) As Boolean
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT isnull(IsCharged,0) FROM  PROJECT_Items WHERE  ID=" & ID
                        Return oCmd.ScalarBoolean
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Get
            Set(ByVal value As Boolean)
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "UPDATE PROJECT_Items SET IsCharged=" & If(value = True, 1, 0) & " WHERE  ID=" & ID
                        oCmd.ExecuteNonQuery(2)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Set
        End Property
#End Region

#Region "Type"
        ''' <summary>
        ''' Returns the IDGroup column (not IDType), with -1 for NULL or error.
        ''' </summary>
        Shared ReadOnly Property Type(ID As Integer) As Integer
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT isnull(IDGroup,-1) FROM  PROJECT_Items WHERE  ID=" & ID
                        Return oCmd.ScalarInt32(-1)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Get
        End Property
#End Region

#Region "Category"
        ''' <summary>
        ''' Reads and writes the IDType column; Create stores its IDType argument in the same
        ''' column.
        ''' </summary>
        Shared Property Category(ID As Integer) As Integer
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT isnull(IDType,-1) FROM  PROJECT_Items WHERE  ID=" & ID
                        Return oCmd.ScalarInt32(-1)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Get
            Set(value As Integer)
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "UPDATE PROJECT_Items SET IDType=" & value & " WHERE  ID=" & ID
                        oCmd.ExecuteNonQuery(3)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Set
        End Property
#End Region

#Region "Project"
        ''' <summary>
        ''' Project the item belongs to, or -1; IsProjectItem relies on this -1 default.
        ''' </summary>
        Shared ReadOnly Property IDProject(ID As Integer) As Integer
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT isnull(IDProject,-1) FROM  PROJECT_Items WHERE  ID=" & ID
                        Return oCmd.ScalarInt32(-1)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Get
        End Property
#End Region

#Region "Task status"

#Region "Standard"
        ''' <summary>
        ''' Raw TaskStarted flag; unlike most readers the column is not wrapped in isnull.
        ''' </summary>
        Shared ReadOnly Property TaskStarted(IDTask As Integer) As Boolean
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT TaskStarted  FROM  PROJECT_Items  WHERE  ID=" & IDTask
                        Return oCmd.ScalarBoolean()
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Marks the task started and stamps TaskStartedDate. The WHERE clause touches only rows
        ''' not yet started, so repeated calls keep the first start date. TaskFinish, TaskPublish
        ''' and UserTeamItemStart call this to guarantee that any finished or published task also
        ''' reads as started.
        ''' </summary>
        Shared Sub TaskStart(IDTask As Integer)
            Try
                Using oCmd = New SQLClient.SQLCommand
                    oCmd.CommandText = "UPDATE	PROJECT_Items  SET " &
                                       "TaskStarted=1, " &
                                       "TaskStartedDate = GetDate() " &
                                       "WHERE  isnull(TaskStarted,0) = 0 AND ID=" & IDTask
                    oCmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Finally
                UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
            End Try
        End Sub
#End Region

#Region "Finished"
        ''' <summary>
        ''' Reads the TaskFinished flag; this getter also raises ProjectTaskChanged in its Finally
        ''' block.
        ''' </summary>
        Shared ReadOnly Property TaskFinished(IDTask As Integer) As Boolean
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT TaskFinished  FROM  PROJECT_Items  WHERE  ID=" & IDTask
                        Return oCmd.ScalarBoolean()
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                Finally
                    UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
                End Try
            End Get
        End Property
#End Region

#Region "Publish"
        ''' <summary>
        ''' Reads TaskPublishRequired, treating NULL as False; reading it raises ProjectTaskChanged.
        ''' </summary>
        Shared ReadOnly Property TaskPublishRequired(IDTask As Integer) As Boolean
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT isnull(TaskPublishRequired,0)  FROM  PROJECT_Items  WHERE  ID=" & IDTask
                        Return oCmd.ScalarBoolean()
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                Finally
                    UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
                End Try
            End Get
        End Property
#End Region

#Region "TaskPublished"
        ''' <summary>
        ''' Reads TaskPublished, treating NULL as False; reading it also raises ProjectTaskChanged.
        ''' </summary>
        Shared ReadOnly Property TaskPublished(IDTask As Integer) As Boolean
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT isnull(TaskPublished,0)  FROM  PROJECT_Items  WHERE  ID=" & IDTask
                        Return oCmd.ScalarBoolean()
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                Finally
                    UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Builds a TaskRealizationInfo for one task by summing team members' planned hours, never
        ''' returning Nothing; on any error it returns the object with zero totals, which
        ''' PercentFinished then reports as 100.
        ''' </summary>
        Shared ReadOnly Property TaskInfo(IDTask As Integer) As TaskRealizationInfo
            Get
                Dim TRI As New TaskRealizationInfo(IDTask)
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        Dim oDr As Microsoft.Data.SqlClient.SqlDataReader = Nothing

                        ' The inner JOIN to PROJECT_Items_Team limits rows to users on this task's
                        ' team, so each team member is counted once even when the OR clause brings
                        ' in archived users.
                        Dim SQL = "SELECT		v_UZIVATELE_Jmeno.ID, " &
                         "			CASE WHEN Team.IDUser is not null THEN 1 ELSE 0 END as Active, " &
                         "			v_UZIVATELE_Jmeno.Uzivatel, " &
                         "			Team.Description as Description, " &
                         "			isnull(Team.PlanedHours,0.00) as PlanedHours, " &
                         "			Team.Started as Started, " &
                         "			Team.Finished as Finished " &
                         "FROM		v_UZIVATELE_Jmeno " &
                         "			JOIN " &
                         "			PROJECT_Items_Team Team on Team.IDUser=v_UZIVATELE_Jmeno.ID AND Team.IDTaskItem=" & IDTask &
                         " WHERE		(v_UZIVATELE_Jmeno.Je_Uzivatel=1 AND " &
                                      "			v_UZIVATELE_Jmeno.Je_Archivovan=0) " &
                                      "			OR v_UZIVATELE_Jmeno.ID in (SELECT IDUser FROM PROJECT_Items_Team WHERE IDTaskItem=" & IDTask & " ) ORDER BY	v_UZIVATELE_Jmeno.Uzivatel "

                        oCmd.CommandText = SQL

                        Dim HoursTotal As Double = 0.00
                        Dim HoursFinished As Double = 0.00
                        oDr = oCmd.ExecuteReader
                        ' Example: members planned for 4 h (started and finished) and 6 h (only
                        ' started) give HoursTotal 10 and HoursFinished 4, so PercentFinished is
                        ' 40.
                        While oDr.Read()
                            HoursTotal += Double.Parse(oDr("PlanedHours").ToString.Trim)
                            ' Only a member with both dates counts as finished; a Finished date
                            ' without a Started date is not counted.
                            If Not oDr("Started") Is DBNull.Value And Not oDr("Finished") Is DBNull.Value Then
                                HoursFinished += Double.Parse(oDr("PlanedHours").ToString.Trim)
                            End If
                        End While
                        ' Totals are copied into TRI only after the whole reader has been
                        ' consumed, so an exception mid-read leaves both at 0 rather than holding
                        ' partial sums.
                        oDr.Close()
                        TRI.HourTotal = HoursTotal
                        TRI.HourFinished = HoursFinished

                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                End Try
                Return TRI
            End Get
        End Property
#End Region

#End Region

#Region "TaskFinished"
        ''' <summary>
        ''' Convenience overload that finishes the task with an empty published version.
        ''' </summary>
        Shared Sub TaskFinish(IDTask As Integer)
            TaskFinish(IDTask, "")
        End Sub
        ''' <summary>
        ''' Marks the task finished, stamps TaskFinishedDate and stores Version in
        ''' TaskPublishedVersion, all only if the task is not already finished, so a second call
        ''' keeps the first date and version. It then calls TaskStart, which sets the start flag and
        ''' date if they are missing, making a never-started task look started at finish time.
        ''' </summary>
        Shared Sub TaskFinish(IDTask As Integer, Version As String)
            Try
                Using oCmd As New SQLCommand
                    oCmd.CommandText = "UPDATE     PROJECT_Items  " &
                                       "SET        TaskFinished=1, " &
                                       "           TaskFinishedDate = GetDate(), " &
                                       "           TaskPublishedVersion='" & Strings.CorrectSQLString(Version, 20) & "' " &
                                       "WHERE      isnull(TaskFinished,0) = 0 And ID=" & IDTask
                    oCmd.ExecuteNonQuery()

                    ' On success the ProjectTaskChanged event comes from TaskStart's Finally
                    ' block; this method raises it itself only in the Catch block.
                    TaskStart(IDTask)
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
            End Try
        End Sub
#End Region

#Region "TaskPublished"
        ''' <summary>
        ''' Marks the task published with the current date only once, then ensures it is also marked
        ''' started; the event fires on both success and failure.
        ''' </summary>
        Shared Sub TaskPublish(IDTask As Integer)
            Try
                Using oCmd As New SQLCommand
                    oCmd.CommandText = "UPDATE     PROJECT_Items  " &
                                       "SET        TaskPublished=1, " &
                                       "           TaskPublishedDate = GetDate() " &
                                       "WHERE      isnull(TaskPublished,0) = 0 And ID=" & IDTask
                    oCmd.ExecuteNonQuery()

                    TaskStart(IDTask)

                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Finally
                UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
            End Try
        End Sub
#End Region

#Region "TaskDates"
        ''' <summary>
        ''' CreatedDate as Object, or Date.MinValue on error.
        ''' </summary>
        Shared ReadOnly Property DateCreated(IDTask As Integer)
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT CreatedDate  FROM  PROJECT_Items  WHERE ID=" & IDTask
                        Return oCmd.ScalarDate(Date.MinValue)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return Date.MinValue
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Returns the start date only when TaskStarted is 1, so a leftover date on an unstarted
        ''' row is not reported.
        ''' </summary>
        Shared ReadOnly Property DateStarted(IDTask As Integer)
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT TaskStartedDate  FROM  PROJECT_Items  WHERE TaskStarted=1 And ID=" & IDTask
                        Return oCmd.ScalarDate(Date.MinValue)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return Date.MinValue
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Latest Started value among the task's team rows, that is the date the last member began,
        ''' not the first.
        ''' </summary>
        Shared ReadOnly Property DateTeamStarted(IDTask As Integer)
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT Max(Started)  FROM  PROJECT_Items_Team  WHERE IDTaskItem=" & IDTask
                        Return oCmd.ScalarDate(Date.MinValue)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return Date.MinValue
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Latest Finished value among the team rows; members without a Finished date are ignored
        ''' by Max.
        ''' </summary>
        Shared ReadOnly Property DateTeamFinished(IDTask As Integer)
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT Max(Finished)  FROM  PROJECT_Items_Team  WHERE IDTaskItem=" & IDTask
                        Return oCmd.ScalarDate(Date.MinValue)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return Date.MinValue
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Uses TaskFinishedDate filtered by TaskFinished=1, so it covers only the finished case
        ''' and not rejected or cancelled tasks, even though IsClosed also counts those.
        ''' </summary>
        Shared ReadOnly Property DateClosed(IDTask As Integer)
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT TaskFinishedDate  FROM  PROJECT_Items  WHERE TaskFinished=1 And ID=" & IDTask
                        Return oCmd.ScalarDate(Date.MinValue)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return Date.MinValue
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Cancellation date only when TaskCancelled is 1; CancelTask sets both together.
        ''' </summary>
        Shared ReadOnly Property DateCanceled(IDTask As Integer)
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT TaskCancelledDate  FROM  PROJECT_Items  WHERE TaskCancelled=1 And ID=" & IDTask
                        Return oCmd.ScalarDate(Date.MinValue)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return Date.MinValue
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Rejection date only when TaskRejected is 1.
        ''' </summary>
        Shared ReadOnly Property DateRejected(IDTask As Integer)
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT TaskRejectedDate  FROM  PROJECT_Items  WHERE TaskRejected=1 And ID=" & IDTask
                        Return oCmd.ScalarDate(Date.MinValue)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return Date.MinValue
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Publish date only when TaskPublished is 1, set by TaskPublish.
        ''' </summary>
        Shared ReadOnly Property DatePublished(IDTask As Integer)
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT TaskPublishedDate  FROM  PROJECT_Items  WHERE TaskPublished=1 And ID=" & IDTask
                        Return oCmd.ScalarDate(Date.MinValue)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return Date.MinValue
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Version text last written by TaskFinish or UserTeamItemFinish; empty when it was never
        ''' set.
        ''' </summary>
        Shared ReadOnly Property TaskVersionPublished(IDTask As Integer) As String
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT isnull(TaskPublishedVersion,'')  FROM  PROJECT_Items  WHERE ID=" & IDTask
                        Return oCmd.ScalarString
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return ""
                End Try
            End Get
        End Property
#End Region

#End Region

#Region "TaskTeam"

#Region "User in Team"
        ''' <summary>
        ''' Converts the row count to a Boolean, so any number of matching team rows, including
        ''' duplicates, gives True and zero gives False.
        ''' </summary>
        Shared ReadOnly Property UserInTeam(IDTask As Integer, IDUser As Integer) As Boolean
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT count(*) as Pocet FROM  PROJECT_Items_Team  WHERE  IDTaskItem=" & IDTask & " And IDUser=" & IDUser
                        Return oCmd.ScalarBoolean()
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Returns the raw scalar (a date or DBNull) for the member's start; callers must handle
        ''' DBNull, which is also returned on error.
        ''' </summary>
        Shared ReadOnly Property UserInTeamDateStarted(IDTask As Integer, IDUser As Integer)
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT Started  FROM  PROJECT_Items_Team  WHERE  IDTaskItem=" & IDTask & " And IDUser=" & IDUser
                        Return oCmd.ExecuteScalar()
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return DBNull.Value
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Same as UserInTeamDateStarted but for the Finished column.
        ''' </summary>
        Shared ReadOnly Property UserInTeamDateFinished(IDTask As Integer, IDUser As Integer)
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT Finished  FROM  PROJECT_Items_Team  WHERE  IDTaskItem=" & IDTask & " And IDUser=" & IDUser
                        Return oCmd.ExecuteScalar()
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return DBNull.Value
                End Try
            End Get
        End Property

        ''' <summary>
        ''' The member's planned hours on this task, with NULL treated as 0 and errors returning 0.
        ''' </summary>
        Shared ReadOnly Property UserInTeamTotalHours(IDTask As Integer, IDUser As Integer) As Double
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        oCmd.CommandText = "SELECT isnull(PlanedHours,0.00)  FROM  PROJECT_Items_Team  WHERE  IDTaskItem=" & IDTask & " And IDUser=" & IDUser
                        Return oCmd.ScalarDouble()
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return 0.00
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Maps the member's two dates to a state: neither gives none, Started only gives started,
        ''' and both give Finished.
        ''' </summary>
        Shared ReadOnly Property UserTeamItemState(IDTask As Integer, IDUser As Integer) As UserTeamItemStates
            Get
                Try
                    Using oCmd As New SQLClient.SQLCommand
                        Dim oDr As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                        oCmd.CommandText = "SELECT Started, Finished FROM PROJECT_Items_Team  WHERE  IDTaskItem=" & IDTask & " And IDUser=" & IDUser
                        oDr = oCmd.ExecuteReader
                        If oDr.Read() Then
                            If oDr("Started") Is DBNull.Value And oDr("Finished") Is DBNull.Value Then
                                Return UserTeamItemStates.none
                            End If
                            If Not oDr("Started") Is DBNull.Value And oDr("Finished") Is DBNull.Value Then
                                Return UserTeamItemStates.started
                            End If
                            If Not oDr("Started") Is DBNull.Value And Not oDr("Finished") Is DBNull.Value Then
                                Return UserTeamItemStates.Finished
                            End If
                            ' A Finished date without a Started date matches none of the three
                            ' cases and yields _NA.
                            Return UserTeamItemStates._NA
                        End If
                        ' No team row for this user and task also yields _NA.
                        Return UserTeamItemStates._NA
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return UserTeamItemStates._NA
                End Try

            End Get
        End Property
        ''' <summary>
        ''' Stamps the member's Started date only if it is still NULL, then calls TaskStart in
        ''' Finally, so the task is marked started even if this update fails.
        ''' </summary>
        Shared Sub UserTeamItemStart(IDTask As Integer, IDUser As Integer)
            Try
                Using oCmd As New SQLClient.SQLCommand
                    oCmd.CommandText = "UPDATE	PROJECT_Items_Team  SET " &
                                       "Started = GetDate() " &
                                       "WHERE  Started Is null And IDTaskItem=" & IDTask &
                                        " And IDUser=" & IDUser
                    oCmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Finally
                UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
                TaskStart(IDTask)
            End Try
        End Sub
        ''' <summary>
        ''' Marks the member finished and writes Version to the task in one batch of two UPDATEs.
        ''' Unlike TaskFinish, the version is overwritten on every call, while the member's Finished
        ''' date is set only once.
        ''' </summary>
        Shared Sub UserTeamItemFinish(IDTask As Integer, IDUser As Integer, Version As String)
            Try
                Using oCmd As New SQLClient.SQLCommand
                    oCmd.CommandText = "UPDATE	  PROJECT_Items_Team  SET " &
                                       "       Finished = GetDate() " &
                                       "WHERE      Finished Is null And IDTaskItem=" & IDTask &
                                        " And IDUser=" & IDUser &
                                        " " &
                                        "UPDATE	  PROJECT_Items  SET " &
                                        "       TaskPublishedVersion = '" & Strings.CorrectSQLString(Version, 20) & "' " &
                                        "WHERE      ID=" & IDTask & " "
                    oCmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Finally
                ' Runs even on failure and stamps Started if it is missing, so a member finished
                ' without starting ends with a Started date later than the Finished date; it also
                ' triggers TaskStart.
                UserTeamItemStart(IDTask, IDUser)
                UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
            End Try
        End Sub

#End Region

#End Region

        ''' <summary>
        ''' True when the task is finished, rejected or cancelled; UpdateStatusByUser uses it to
        ''' force the IsClosed state.
        ''' </summary>
        Shared ReadOnly Property IsClosed(ID As Integer) As Boolean
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT CASE WHEN isnull(TaskFinished,0)=1 Or isnull(TaskRejected,0) = 1 Or isnull(TaskCancelled,0) = 1 THEN 1 ELSE 0 END FROM  PROJECT_Items WHERE  ID=" & ID
                        Return oCmd.ScalarBoolean
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                Finally
                    UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Covers only TaskFinished, unlike IsClosed, which also counts rejection and cancellation.
        ''' </summary>
        Shared ReadOnly Property Closed(ID As Integer) As Boolean
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT CASE WHEN isnull(TaskFinished,0) = 1 THEN 1 ELSE 0 END FROM  PROJECT_Items WHERE  ID=" & ID
                        Return oCmd.ScalarBoolean
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                Finally
                    UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Reads TaskRejected with NULL as False; reading it also raises ProjectTaskChanged.
        ''' </summary>
        Shared ReadOnly Property Rejected(ID As Integer) As Boolean
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT CASE WHEN isnull(TaskRejected,0) = 1 THEN 1 ELSE 0 END FROM  PROJECT_Items WHERE  ID=" & ID
                        Return oCmd.ScalarBoolean
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                Finally
                    UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Reads TaskCancelled with NULL as False; reading it also raises ProjectTaskChanged.
        ''' </summary>
        Shared ReadOnly Property Canceled(ID As Integer) As Boolean
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "SELECT CASE WHEN isnull(TaskCancelled,0) = 1 THEN 1 ELSE 0 END FROM  PROJECT_Items WHERE  ID=" & ID
                        Return oCmd.ScalarBoolean
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                Finally
                    UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Cancels an open task with a reason and then recomputes its state, which ends as IsClosed
        ''' because the task now counts as closed. It returns True whenever no exception occurs,
        ''' including when the task was already finished, cancelled or rejected and nothing changed.
        ''' </summary>
        Public Shared Function CancelTask(ID As Integer, Reason As String) As Boolean
            Try
                Using oCmd = New SQLClient.SQLCommand
                    ' The IF guard runs inside the same SQL batch, so a task that is already
                    ' closed keeps its original close flags, dates and reason.
                    oCmd.CommandText = "IF " &
                        "isnull((SELECT TaskFinished FROM PROJECT_Items WHERE ID=" & ID & "),0) = 0 And " &
                        "   isnull((SELECT TaskCancelled FROM PROJECT_Items WHERE ID=" & ID & "),0) = 0 And " &
                        "   isnull((SELECT TaskRejected FROM PROJECT_Items WHERE ID=" & ID & "),0) = 0 " &
                        "BEGIN " &
                        "UPDATE         PROJECT_Items SET" &
                        "            TaskCancelled=" & 1 & ", " &
                        "               TaskCancelledDate=GetDate(), " & vbCrLf &
                        "               TaskCancelledReason='" & Strings.CorrectSQLString(Reason, 250) & "' WHERE          ID=" & ID &
                        " END "
                    'Tak jeste aktualizace stavu tasku
                    oCmd.ExecuteScalar(2)
                    ' Recomputes the status after the flag write so IDState and StateChangeDate
                    ' follow the cancellation.
                    UpdateStatusByUser(ID, True)
                End Using
                Return True
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            Finally
                UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
            End Try
        End Function

        ''' <summary>
        ''' True only for an IDProject above zero; the -1 fallback for NULL or a read error makes
        ''' such items count as standalone tasks.
        ''' </summary>
        Shared ReadOnly Property IsProjectItem(ID As Integer) As Boolean
            Get
                If IDProject(ID) > 0 Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Single-ID overload that wraps the ID in a list and uses the list version.
        ''' </summary>
        Public Shared Function Delete(ID As Integer) As Boolean
            Dim oL As New List(Of Integer)
            oL.Add(ID)
            Return Delete(oL)
        End Function

        ''' <summary>
        ''' Deletes each item together with its recurrence, pinned rows, recipients, team and
        ''' product rows. An empty list returns True without any SQL. An exception stops the loop,
        ''' so IDs already processed stay deleted while the rest remain, and False is returned.
        ''' </summary>
        Public Shared Function Delete(IDs As List(Of Integer)) As Boolean
            Try
                Using oCmd = New SQLClient.SQLCommand
                    For Each itm As Integer In IDs
                        ' Each ID's six DELETEs are sent as one batch on the reused command, so
                        ' one round trip removes the item and all of its dependent rows.
                        oCmd.CommandText = "DELETE PROJECT_Items WHERE ID=" & itm & " " &
                                            "DELETE PROJECT_Items_Recurrence WHERE IDProjectItem=" & itm & " " &
                                            "DELETE PROJECT_Items_PinRows WHERE IDItem=" & itm & " " &
                                            "DELETE PROJECT_Items_Recipient WHERE IDItem=" & itm & " " &
                                            "DELETE PROJECT_Items_Team WHERE IDTaskItem=" & itm & " " &
                                            "DELETE PROJECT_Items_Products WHERE IDTask=" & itm
                        oCmd.ExecuteNonQuery()
                    Next
                End Using
                Return True
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            Finally
                UIPrivate.AddEvent(EventsPrivate.ProjectTaskChanged)
            End Try
        End Function

#Region "HiddensETC"
        ''' <summary>
        ''' Reading this property is a write: it sets ViewInEvents to 0 and clears EventDate,
        ''' returning True when the UPDATE succeeds and False after logging an error.
        ''' </summary>
        Shared ReadOnly Property HiddenInEvents(ID As Integer) As Boolean
            Get
                Try
                    Using oCmd As New SQLCommand
                        oCmd.CommandText = "UPDATE PROJECT_Items SET ViewInEvents=0 , EventDate = NULL  WHERE ID=" & ID
                        oCmd.ExecuteNonQuery()
                        Return True
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Get
        End Property
#End Region

    End Class
End Namespace
