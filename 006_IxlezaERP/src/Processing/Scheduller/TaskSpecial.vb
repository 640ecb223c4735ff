' Base for obsolete special tasks whose work is supplied through RunTask: each Run overload
' registers the process, with progress counters when given, runs the task, logs any exception and
' always unregisters in Finally. The name is translated under the special-task locator with the
' fixed key TASK_NAME; configuration comes from Params, Config returns Nothing and the licence
' level is _independent.
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Licencing
Namespace Processing.Scheduller
  <Obsolete>
  Public MustInherit Class TaskSpecial
    Inherits TaskBase

    Protected MustOverride Sub RunTask()
    Public Sub New(ID As Integer, Type As TaskTypes, Name As String)
      ' Key stays -1; the record ID and task type are set after the base constructor, replacing
      ' the StandardTaskSet type it assigns.
      MyBase.New(-1, Culture.Translation.Translator.LoadObject(New Culture.Translation.ObjectLocator("IXLEZA_SCHEDULE_MANAGER", "SCHEDULED_TASK_SPECIAL", "IXLEZA"), "TASK_NAME", Name))
      IDTask = ID
      Me.IDTaskType = Type
    End Sub

    Public Overrides ReadOnly Property ConfigType() As ConfigTypes
      Get
        Return ConfigTypes.Params
      End Get
    End Property
    Public Overrides ReadOnly Property Config() As Ixleza.ERP.Config.TaskInfoConfiguration
      Get
        Return Nothing

      End Get
    End Property

    Public Overrides ReadOnly Property LicenceLevel() As LicenceLevels
      Get
        Return LicenceLevels._independent
      End Get
    End Property

    Public Overloads Overrides Sub Run(Total As Integer, Current As Integer)
      Try
        Register(Total, Current)
        RunTask()
      Catch ex As Exception
        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
      Finally
        Unregister()
      End Try

    End Sub

    Public Overloads Overrides Sub Run()
      Try
        Register()
        RunTask()
      Catch ex As Exception
        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
      Finally
        Unregister()
      End Try
    End Sub
  End Class
End Namespace
