' Holds one scheduled task set: its timing rule (period, month, weekday flags, hour, minute and
' repeat window), operators, critical time limit and the tasks it contains, plus helpers that
' record run history. A run is opened by InsertHistory, which creates a GLOBAL_Tasks_History row
' and returns its ID, and closed by InsertHistoryFinish with that ID, a result and text.
' ManuallyRunSide reads from GLOBAL_Tasks which side a manual start should run on.
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Config.Global
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Processing
Imports Ixleza.ElvaLia.SQLClient
Namespace Processing.Scheduller
  Public Class TaskSet

    Public Property TermPeriod As TaskPeriod = TaskPeriod._NA 'F3
    Public Property TermMonth As Integer = 0 'F69
    Public Property TermDayOfWeek As Integer = 0 'F70
    Public Property TermDay As Integer = 0 'F71
    Public Property TermDayPO As Boolean = False 'F72
    Public Property TermDayUT As Boolean = False 'F73
    Public Property TermDayST As Boolean = False 'F74
    Public Property TermDayCT As Boolean = False 'F75
    Public Property TermDayPA As Boolean = False 'F76
    Public Property TermDaySO As Boolean = False 'F77
    Public Property TermDayNE As Boolean = False 'F78
    Public Property TermHour As Integer = 0 'F79
    Public Property TermMinute As Integer = 0 'F80
    Public Property TermTypeWeek As Integer = 0 'F84
    Public Property Operator1 As String = "" 'F4
    Public Property Operator2 As String = "" 'F5
    Public Property CriticalTimeLimit As Integer = 99 'F6
    Public Property TaskSetType As TaskTypes = TaskTypes.StandardTaskSet 'F7
    Public Property LastDayInMonth As Boolean = False
    Public Property Repeat As RepeatOptions = RepeatOptions.once
    Public Property RepeatInterval As Integer = 1
    Public Property RepeatIntervalType As Interval = Interval.Minute
    ''' <summary>
    ''' The repeat window defaults to the whole day, from 00:00 to 23:59.
    ''' </summary>
    Public Property RepeatStartTime As TimeSpan = New TimeSpan(0, 0, 0)
    Public Property RepeatEndTime As TimeSpan = New TimeSpan(23, 59, 0)

    ''' <summary>
    ''' Tasks stay in ascending key order, and adding a duplicate key throws ArgumentException.
    ''' </summary>
    Private _Tasks As New SortedList(Of Integer, TaskBase)
    Public Property ID As Integer = -1
    Public Property Name As String = ""

    ''' <summary>
    ''' The list itself is returned, so callers add and remove tasks on it directly.
    ''' </summary>
    Public ReadOnly Property Tasks As SortedList(Of Integer, TaskBase)
      Get
        Return _Tasks
      End Get
    End Property

    ''' <summary>
    ''' Top-level history entry: no parent (-1) and not flagged as a subtask.
    ''' </summary>
    Protected Function InsertHistory(TaskID As Integer) As Integer
      Return InsertHistory(TaskID, -1, False)
    End Function

    ''' <summary>
    ''' Child history entry linked to a parent history row and flagged as a subtask.
    ''' </summary>
    Protected Function InsertHistory(TaskID As Integer, HistoryParentID As Integer) As Integer
      Return InsertHistory(TaskID, HistoryParentID, True)
    End Function



    ''' <summary>
    ''' Works in two steps: Table.AddRow creates the row and yields its ID, then an UPDATE fills in
    ''' the task set ID, the server-clock start time, the session user, the subtask flag as 1 or 0
    ''' and the parent ID. Returns the new row ID, or -1 after logging if either step throws.
    ''' </summary>
    Protected Function InsertHistory(ID As Integer, HistoryParentID As Integer, Subtask As Boolean) As Integer
      Try
        Using cmd As New SQLCommand
          Dim dbid As Integer = CInt(Ixleza.ERP.Database.Table.AddRow("GLOBAL_Tasks_History"))
          cmd.CommandText = "
  UPDATE      GLOBAL_Tasks_History 
  SET         IDTaskSet = " & ID & ", 
              DateStart = GetDate(), 
              IDUser = " & Session.Info.User.ID & ", 
              IsSubtask = " & If(Subtask, 1, 0) & ", 
              ParentID = " & HistoryParentID & " 
  WHERE       ID = " & dbid
          cmd.ExecuteNonQuery(5)
          Return dbid

        End Using
      Catch ex As Exception
        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)

      End Try
      Return -1

    End Function
    ''' <summary>
    ''' Closes a history row with the server-clock finish time and the result; empty ResultText is
    ''' stored as NULL, otherwise as a quoted literal with single quotes doubled, so it's becomes
    ''' 'it''s'. A HistoryID of -1 matches no row, and a null ResultText throws inside the Try and
    ''' is only logged.
    ''' </summary>
    Protected Sub InsertHistoryFinish(HistoryID As Integer, Result As TaskResults, ResultText As String)
      Try
        Using cmd As New SQLCommand
          cmd.CommandText = "
  UPDATE      GLOBAL_Tasks_History 
  SET         DateFinish = GetDate(), 
              Result = " & Result & ", 
              ResultText = " & If(ResultText.Length = 0, "NULL", "'" & ResultText.Replace("'", "''") & "'") & " 
  WHERE       ID = " & HistoryID
          cmd.ExecuteNonQuery(5)
        End Using
      Catch ex As Exception
        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
      End Try
    End Sub

    ''' <summary>
    ''' Reads the row without taking locks and maps a NULL column to -1 before casting to the enum;
    ''' on any exception it logs and falls back to RunOnLocal.
    ''' </summary>
    Public Shared ReadOnly Property ManuallyRunSide(ID As Integer) As Ixleza.ERP.Config.Global.TaskScheduler.ManuallyTaskStartOptions
      Get
        Try
          Using cmd As New SQLCommand
            cmd.CommandText = "SELECT isnull(ManuallyRunSide,-1) as ManuallyRunSideControlled FROM GLOBAL_Tasks with (nolock) where ID=" & ID
            Return CType(cmd.ScalarInt32(0), Ixleza.ERP.Config.Global.TaskScheduler.ManuallyTaskStartOptions)
          End Using
        Catch ex As Exception
          Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Return Ixleza.ERP.Config.Global.TaskScheduler.ManuallyTaskStartOptions.RunOnLocal
      End Get
    End Property

  End Class
End Namespace
