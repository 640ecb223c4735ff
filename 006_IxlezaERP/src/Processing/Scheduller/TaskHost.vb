' Runs a scheduled task through an asynchronous process: subclasses return a ProcessAsyncEx from
' GetProcess, and each Run overload stores progress counters, raises OnStart, runs the process
' with this task passed in, logs, and raises OnFinish with the cancel flag. Name and category text
' are loaded through the translator under the schedule manager's scheduled-task locator, keyed by
' the task key, with the supplied text passed alongside. Configuration for these tasks always
' comes from XML.
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Processing
Namespace Processing.Scheduller
  Public MustInherit Class TaskHost
    Inherits TaskBase
    Protected MustOverride Function GetProcess() As ProcessAsyncEx
    Sub New(Key As Integer, Name As String)
      ' For key 12 the name is loaded under TI_ITEM_12, and in the three-argument constructor the
      ' category under TI_ITEM_CATEGORY_12.
      MyBase.New(Key, Culture.Translation.Translator.LoadObject(New Culture.Translation.ObjectLocator("IXLEZA_SCHEDULE_MANAGER", "SCHEDULED_TASK", "IXLEZA"), "TI_ITEM_" & Key, Name))

    End Sub
    Sub New(Key As Integer, Name As String, Category As String)
      MyBase.New(Key, Culture.Translation.Translator.LoadObject(New Culture.Translation.ObjectLocator("IXLEZA_SCHEDULE_MANAGER", "SCHEDULED_TASK", "IXLEZA"), "TI_ITEM_" & Key, Name), Culture.Translation.Translator.LoadObject(New Culture.Translation.ObjectLocator("IXLEZA_SCHEDULE_MANAGER", "SCHEDULED_TASK", "IXLEZA"), "TI_ITEM_CATEGORY_" & Key, Category))

    End Sub

    Public Overrides ReadOnly Property ConfigType() As ConfigTypes
      Get
        Return ConfigTypes.XML
      End Get
    End Property

    ''' <summary>
    ''' Creates T through its parameterless constructor and hands it this task's XML; if T does not
    ''' derive from TaskInfoConfiguration the cast throws InvalidCastException, and CreateInstance
    ''' throws when no public parameterless constructor exists.
    ''' </summary>
    Public Function GetConfig(Of T)() As T
      Dim cfg As Object = Activator.CreateInstance(GetType(T))
      CType(cfg, TaskInfoConfiguration).XML = Me.XML
      Return CType(cfg, T)
    End Function

    Public Event OnStart()
    Public Event OnFinish(Cancelled As Boolean)

    ''' <summary>
    ''' Total and Current record this task's position within a larger batch before the process is
    ''' fetched.
    ''' </summary>
    Public Overloads Overrides Sub Run(Total As Integer, Current As Integer)
      Dim p As ERP.Processing.ProcessAsyncEx = Nothing
      Try
        Me.TaskCount = Total
        Me.TaskCurrent = Current
        p = GetProcess()
        If p IsNot Nothing Then
          RaiseEvent OnStart()
          Me.AppendLog(Me.Name & " - STARTED")
          p.RunAsTask(Me)
          p.Dispose()
          Me.AppendLog(Me.Name & " - FINISHED" & If(Me.Canceled, " (CANCELED)", ""))
          RaiseEvent OnFinish(Me.Canceled)
        Else
          ' A null process is only logged; neither OnStart nor OnFinish is raised.
          Me.AppendLog("ERROR: " & Me.Name & " - Proces not set.")
        End If
      Catch ex As Exception
        ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
      Finally
        If p IsNot Nothing Then p.Dispose()
      End Try
    End Sub
    Public Overloads Overrides Sub Run()
      Dim p As ERP.Processing.ProcessAsyncEx = Nothing
      Try
        ' Identical to the counted overload except that both counters are reset to zero.
        Me.TaskCount = 0
        Me.TaskCurrent = 0
        p = GetProcess()
        If p IsNot Nothing Then
          RaiseEvent OnStart()
          Me.AppendLog(Me.Name & " - STARTED")
          p.RunAsTask(Me)
          p.Dispose()
          Me.AppendLog(Me.Name & " - FINISHED" & If(Me.Canceled, " (CANCELED)", ""))
          RaiseEvent OnFinish(Me.Canceled)
        Else
          Me.AppendLog("ERROR: " & Me.Name & " - Proces not set.")
        End If
      Catch ex As Exception
        ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
      Finally
        If p IsNot Nothing Then p.Dispose()
      End Try
    End Sub
  End Class
End Namespace
