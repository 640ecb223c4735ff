' Loads scheduler tasks from the project item tables into Task objects, one at a time or as a list
' keyed by task ID. Task.Load builds a TaskList limited to one ID, runs its Process method and
' returns the matching entry. TaskList.ProcessInternal runs the query, applies the TaskListParams
' filters and maps each row onto a Task. The SQL depends on the current session user and language,
' which drive the pin and team joins and the translated group and type names. A shared
' ProcessingState lookup asks the database function for one task's state without loading the list.
Imports Ixleza.ERP.Configuration

Namespace Projects.Scheduller
    ''' <summary>
    ''' ExpandableObjectConverter lets a property grid show a Task's properties as an expandable
    ''' node instead of a single text value.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    Public Class Task
        ''' <summary>
        ''' Values of -1, empty strings and Nothing dates are what a Task built with New keeps until
        ''' ProcessInternal fills it from a row.
        ''' </summary>
        Public Property ID As Integer = -1
        Public Property IDProject As Integer = -1
        Public Property Name As String = ""
        Public Property Description As String = ""
        Public Property IDCategory As Integer = -1
        Public Property CategoryName As String = ""
        Public Property IDProduct As Integer = -1
        Public Property ProductName As String = ""
        Public Property PlanedStart As Date = Nothing
        Public Property PlanedFinish As Date = Nothing
        Public Property DateCreated As Date = Nothing
        Public Property DateClosed As Date = Nothing

        ''' <summary>
        ''' During loading, TasktState is derived from this value: the six closed-like processing
        ''' states force TasktState to IsClosed.
        ''' </summary>
        Public Property ProcessingState As TaskProcessingStates = TaskProcessingStates._notset
        Public Property TasktState As TasktStates = TasktStates._NA
        Public Property PaymentRequired As Boolean = False
        Public Property PaymentAmount As Double = 0
        Public Property PaymentCurrency As ElvaLia.Culture.Currencies = ElvaLia.Culture.Currencies._notset
        Public Property PaymentAccepted As Boolean = False
        Public Property PaymentAcceptedDate As Date = Nothing
        Public Property PaymentAcceptanceDate As Date = Nothing
        Public Property HiddenByDefault As Boolean = False

        ''' <summary>
        ''' Uses a fresh instance only to reach LoadInternal, so callers need no Task beforehand; it
        ''' throws rather than returning Nothing when the ID is not found.
        ''' </summary>
        Public Shared Function Load(ByVal ID As Integer, ByVal p As LoadParams) As Task
            Dim o As New Task
            Return o.LoadInternal(ID, p)
        End Function
        ''' <summary>
        ''' Example: Load(42, Nothing) sends IDs = [42] and ProjectTasks = False. A row for task 42
        ''' with a project is skipped, ContainsKey(42) is False, and "Item not found." is thrown,
        ''' just as for a missing ID.
        ''' </summary>
        Protected Function LoadInternal(ByVal ID As Integer, ByVal p As LoadParams) As Task
            Dim l As New TaskList(New TaskListParams)
            With l.Options
                ' With p Nothing, Lang keeps the TaskListParams default, the session language at
                ' the moment the params were created.
                If p IsNot Nothing Then .Lang = p.Lang
                .IDs.Add(ID)
            End With
            l.Process()
            If l.ContainsKey(ID) Then
                Return l.Item(ID)
            Else
                Throw New Exception("Item not found.")
            End If
        End Function
        ''' <summary>
        ''' Lang is the only setting Load passes on. Customer, ID list and project filters come from
        ''' TaskListParams defaults.
        ''' </summary>
        Public Class LoadParams
            ''' <summary>
            ''' The session language is read when each LoadParams is created, not when Load runs.
            ''' </summary>
            Public Property Lang As ElvaLia.Culture.Languages = Session.Info.Language
        End Class

        Public Sub New()
        End Sub
        Public Sub New(ByVal ID As Integer)
            Me.ID = ID
        End Sub

        ''' <summary>
        ''' Runs only the database function for one task and reads no other columns. Any exception
        ''' is logged and reported as _notset, so callers cannot tell a failure from a task without
        ''' a state.
        ''' </summary>
        Public Shared ReadOnly Property ProcessingState(ID As Integer) As TaskProcessingStates
            Get
                Try
                    Using c As New ElvaLia.SQLClient.SQLCommand
                        ' ID is an Integer, so concatenating it yields only digits.
                        c.CommandText = "SELECT dbo.fn_PROJECT_TaskProcessingState(" & ID & ")"
                        ' The Int32 result, or the -1 passed as fallback, is returned as
                        ' TaskProcessingStates.
                        Return c.ScalarInt32(-1)
                    End Using
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                    Return TaskProcessingStates._notset
                End Try
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds loaded tasks keyed by task ID. Options must be set before Process, because
    ''' ProcessInternal reads them while it builds the SQL.
    ''' </summary>
    Public Class TaskList
        Inherits ElvaLia.General.ParallelList(Of Integer, Task)
        ''' <summary>
        ''' Rebuilt from Values on every read, so it reflects later changes but costs a full pass
        ''' each time. Example: tasks in Finished, Closed and Finished give two keys, ordered by
        ''' enum value, with Finished holding two tasks.
        ''' </summary>
        Public ReadOnly Property TaskByProcessingState As SortedList(Of TaskProcessingStates, List(Of Task))
            Get
                Dim l As New SortedList(Of TaskProcessingStates, List(Of Task))
                For Each it As Task In Me.Values
                    If Not l.ContainsKey(it.ProcessingState) Then l.Add(it.ProcessingState, New List(Of Task))
                    l(it.ProcessingState).Add(it)
                Next
                Return l
            End Get
        End Property
        ''' <summary>
        ''' Same grouping as TaskByProcessingState, keyed by TasktState. Every closed task falls
        ''' under IsClosed here, whatever its stored IDState.
        ''' </summary>
        Public ReadOnly Property TaskByState As SortedList(Of TasktStates, List(Of Task))
            Get
                Dim l As New SortedList(Of TasktStates, List(Of Task))
                For Each it As Task In Me.Values
                    If Not l.ContainsKey(it.TasktState) Then l.Add(it.TasktState, New List(Of Task))
                    l(it.TasktState).Add(it)
                Next
                Return l
            End Get
        End Property
        ''' <summary>
        ''' Replaced whole by the parameterised constructor. Assigning Nothing would make
        ''' ProcessInternal fail when it reads Options.
        ''' </summary>
        Public Property Options As New TaskListParams
        Public Sub New()
        End Sub
        Public Sub New(ByVal p As TaskListParams)
            Options = p
        End Sub

        ''' <summary>
        ''' Builds the query, optionally narrows it with an uploaded ID table, then turns each
        ''' accepted row into a Task.
        ''' </summary>
        Protected Overrides Sub ProcessInternal()
            ' IDCustomer adds "WHERE IDPartner=n" inside the Items subquery only when it is above
            ' 0. The session user ID drives the pin and finished-by-me joins, and Options.Lang
            ' picks the translated names. The final WHERE keeps items whose Recurrence is 0, 1 or
            ' null and excludes project items.
            Dim SQL As String = "
SELECT		Items.ID, 
				isnull(Items.IDProject,-1) as IDProject, 
				Items.IDPartner, 
				CASE WHEN PinRows.IDUser Is Not null THEN 1 ELSE 0 END as Pinned, 
				isnull(Items.TaskPublishRequired,0) as TaskPublishRequired, 
				Items.ID as TaskID, 
				isnull(Items.IDState,0) as IDState, 
				Items.Description, 
				3 as IDTyp , 
				Items.IDGroup, 
				Items.IDType, 
				CASE                        WHEN isnull(Items.IDProject,-1) > 0 And isnull(Items.IDPredecessor,-1) > 0 THEN                                CASE WHEN isnull((SELECT CASE WHEN isnull(TaskFinished,0)=1 or isnull(TaskCancelled,0)=1 or isnull(TaskRejected,0)=1 THEN 1 ELSE 0 END as Finished FROM PROJECT_Items WHERE ID=Items.IDPredecessor),1) = 0 THEN 1 ELSE 0 END                        ELSE 0 END as IsWaiting, 
				isnull(Items.Priority,0) as Priority, 
				
				dbo.fn_PROJECT_TaskProcessingState(Items.ID) as IDWorkState, 
				
				Items.HasComment, 
				Items.HasAttachement, 
				Items.ViewInEvents, 
				Items.CreatedDate, 
				Items.IsCharged, 
              Items.ChargeAcceptanceDate, 
				Items.ChargeTotal, 
				Items.ChargeConfirmed, 
				Items.ChargeConfirmedDate, 
				Items.ChargeFinished, 
				Items.ChargeIDCurrency, 
				isnull((SELECT HiddenByDefault FROM PROJECT_Items_Types WHERE PROJECT_Items_Types.ID=Items.IDType),0) as HiddenByDefault , 
              dbo.fn_PROJECT_TaskProcessingState(Items.ID) as IDWorkState, 
" & ERPTypeExtensions.SQLAppendEnum(Of TaskProcessingStates)("              ", "dbo.fn_PROJECT_TaskProcessingState(Items.ID)", "WorkState") & ", 
				Items.PlanedDate_Start, 
				Items.PlanedDate_Finish, 
				CASE WHEN Items.TaskPublished = 1 THEN Items.TaskPublishedDate ELSE NULL END as  TaskPublishedDate, 
				isnull(TaskPublishedVersion,'') as TaskPublishedVersion, 
				Duration_Hours, 
				
				isnull(PROJECT.Name, Partneri.Nazev) as CustomerName,
				" & Culture.Translation.SQLTranslator.TSQLDynamic("PROJECT_Items_Groups.GroupName", Me.Options.Lang) & " as GroupName, 
				" & Culture.Translation.SQLTranslator.TSQLDynamic("PROJECT_Items_Types.TypeName", Me.Options.Lang) & " as TypeName, 
				CASE WHEN PlanedDate_Finish Is Not null THEN DATEDIFF(day, GetDate(), PlanedDate_Finish) Else NULL End As DaysToFinish, 
				Items.PlanedHours As PlanedHours, 
				isnull(GLOBAL_CIS_Countries.SHALPHA2,'--') as CountryCode, 
				'' as CellStateImage, 
				'' as CellPriorityImage , 
" & ERPTypeExtensions.SQLAppendEnum(Of TasktStates)("				", "isnull(Items.IDState,0)", "CellLastActionImage") & " , 
				'' as CellPaymentImage, 
				Items.TaskName as TaskSubject, 
				Supervisors.Uzivatel as SupervisorName, 
				Team.PocetUzivatelu, 
              isnull(datediff(DAY ,Items.TaskFinishedDate,GetDate()),-1) as WaitingDaysForPublish, 
				ISNULL(UserPart.UserFinnished, 0) UserFinnished, 
				Partneri.ADR_Stat as CustomerState 
	FROM		(SELECT * FROM PROJECT_Items with (nolock) " & If(Me.Options.IDCustomer > 0, " WHERE IDPartner=" & Me.Options.IDCustomer, "") & ") Items 
	LEFT JOIN	PROJECT_Items_PinRows PinRows	WITH (NOLOCK) ON PinRows.IDItem=Items.ID And PinRows.IDUser=" & Session.Info.User.ID & " 
	Left Join	Project							WITH (NOLOCK) ON PROJECT.ID=Items.IDProject 
	Left Join	PROJECT_Items_Groups			WITH (NOLOCK) ON PROJECT_Items_Groups.ID=Items.IDGroup 
	Left Join	PROJECT_Items_Types				WITH (NOLOCK) ON PROJECT_Items_Types.ID=Items.IDType 
	LEFT JOIN	v_KONTAKTY_Nazev Partneri		WITH (NOLOCK) ON Partneri.ID=Items.IDPartner 
	LEFT JOIN	GLOBAL_CIS_Countries			WITH (NOLOCK) ON GLOBAL_CIS_Countries.ID=Items.IDCountry 
	LEFT JOIN	v_UZIVATELE_Jmeno Supervisors	WITH (NOLOCK) ON Supervisors.ID=Items.IDSupervisor 
	LEFT JOIN	(SELECT COUNT(IDUser) as PocetUzivatelu, IDTaskItem FROM PROJECT_Items_Team WITH (NOLOCK) GROUP BY IDTaskItem) Team ON Team.IDTaskItem = Items.ID 
	LEFT JOIN	(SELECT		1 UserFinnished, 
								IDTaskItem 
					FROM		PROJECT_Items_Team		WITH (NOLOCK) 
					WHERE		IDUser = " & Session.Info.User.ID & " 
							    AND Finished IS NOT NULL 
					GROUP BY	IDTaskItem, IDUser 
				) UserPart ON UserPart.IDTaskItem = Items.ID 
	LEFT JOIN	(SELECT		 Count (*) as Pocet,  
								IDTaskItem 
					FROM		PROJECT_Items_Team		WITH (NOLOCK) 
					GROUP BY	IDTaskItem 
				) AttachedUsers ON AttachedUsers.IDTaskItem = Items.ID 
	LEFT JOIN	(SELECT		 Count (*) as Pocet,  
								IDTaskItem 
					FROM		PROJECT_Items_Team		WITH (NOLOCK) 
					WHERE		Finished IS NOT NULL 
					GROUP BY	IDTaskItem 
				) AttachedUsersFinished ON AttachedUsersFinished.IDTaskItem = Items.ID 
	WHERE		isnull(Recurrence,0) in (1,0) And isnull(Items.IsProject,0) = 0 "

            Using c As New ElvaLia.SQLClient.SQLCommand
                ' An empty IDs list adds no ID filter, so every item that passes the other filters
                ' is loaded.
                If Me.Options.IDs.Count > 0 Then
                    With c.Bulk.Add("IDs")
                        .Columns.Add("ID")
                        For Each it As Integer In Me.Options.IDs
                            Dim nr As DataRow = .Rows.Add
                            nr("ID") = it
                        Next
                        ' The bulk table is committed before its alias is put into the SQL,
                        ' because the query selects from it.
                        .Commit()
                    End With
                    ' Appended after the base WHERE clause, so it begins with And.
                    SQL &= " And Items.ID in (SELECT ID FROM " & c.Bulk.Item("IDs").TableAlias & ")"
                End If
                c.CommandText = SQL
                While c.Read()
                    ' The SQL maps a null IDProject to -1, so -1 means a customer task that is
                    ' always kept. A task with a project is dropped unless ProjectTasks is True.
                    If c.ReadInt32("IDProject", -1) = -1 Then '=> task is customerTask
                    Else
                        If Not Me.Options.ProjectTasks Then Continue While
                    End If
                    Dim it As New Task With {
                            .ID = c.ReadInt32("ID"),
                            .IDProject = c.ReadInt32("IDProject"),
                            .ProcessingState = c.ReadEnum(Of TaskProcessingStates)("IDWorkState", TaskProcessingStates._notset),
                            .HiddenByDefault = c.ReadBoolean("HiddenByDefault")}

                    ' These six processing states count as closed whatever IDState stores. Any
                    ' other state, including _notset, uses IDState, which defaults to _NA.
                    If it.ProcessingState = TaskProcessingStates.Closed Or it.ProcessingState = TaskProcessingStates.ClosedNotPublished Or it.ProcessingState = TaskProcessingStates.ClosedPublished Or it.ProcessingState = TaskProcessingStates.Finished Or it.ProcessingState = TaskProcessingStates.Canceled Or it.ProcessingState = TaskProcessingStates.Refused Then
                        it.TasktState = TasktStates.IsClosed
                    Else
                        it.TasktState = c.ReadEnum(Of TasktStates)("IDState", TasktStates._NA)
                    End If

                    '0:project, 1:task, 3:workingtask
                    it.Name = c.ReadString("TaskSubject")
                    it.Description = c.ReadString("Description")

                    ' -1 is the fallback passed to ReadInt32, matching the Task defaults for
                    ' category and product.
                    it.IDCategory = c.ReadInt32("IDGroup", -1)
                    it.CategoryName = c.ReadString("GroupName")
                    it.IDProduct = c.ReadInt32("IDType", -1)
                    it.ProductName = c.ReadString("TypeName")
                    it.PlanedStart = c.ReadDateTime("PlanedDate_Start")
                    it.PlanedFinish = c.ReadDateTime("PlanedDate_Finish")

                    it.PaymentRequired = c.ReadBoolean("IsCharged")
                    it.PaymentAmount = c.ReadDouble("ChargeTotal")
                    it.PaymentCurrency = c.ReadEnum(Of ElvaLia.Culture.Currencies)("ChargeIDCurrency")
                    it.PaymentAcceptanceDate = c.ReadDateTime("ChargeAcceptanceDate")
                    it.PaymentAccepted = c.ReadBoolean("ChargeConfirmed")
                    it.PaymentAcceptedDate = c.ReadDateTime("ChargeConfirmedDate")

                    ' Each entry is keyed by the task ID read from the row. Lookups such as
                    ' ContainsKey in LoadInternal depend on this key.
                    Me.TryAdd(it.ID, it)
                End While
            End Using
        End Sub
    End Class
    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    Public Class TaskListParams
        ''' <summary>
        ''' -1, like any value up to 0, adds no customer filter.
        ''' </summary>
        Public Property IDCustomer As Integer = -1
        Public Property Lang As ElvaLia.Culture.Languages = Session.Info.Language
        ''' <summary>
        ''' Leaving this empty loads all matching tasks. Filling it restricts the query through a
        ''' bulk table.
        ''' </summary>
        Public Property IDs As New List(Of Integer)
        ''' <summary>
        ''' False keeps only rows whose IDProject comes back as -1.
        ''' </summary>
        Public Property ProjectTasks As Boolean = False
    End Class
End Namespace
