' Defines the abstract contract for scheduled tasks built on ProcessBase: subclasses supply the
' configuration source, configuration object, licence level and two Run overloads, while the base
' holds Key, Name, Category and the raw Params and XML text. Constructors set identity and mark
' the type as StandardTaskSet; InitTask then binds a task ID and its parameter and XML strings
' before a run.
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Culture
Namespace Processing.Scheduller
  Public MustInherit Class TaskBase
    Inherits Ixleza.ERP.Processing.ProcessBase

    Public MustOverride ReadOnly Property ConfigType() As ConfigTypes
    Public MustOverride ReadOnly Property Config() As Ixleza.ERP.Config.TaskInfoConfiguration

    Public MustOverride Overloads Sub Run(Total As Integer, Current As Integer)
    Public MustOverride Overloads Sub Run()

    Public Enum ConfigTypes
      Params 'Konfigurace se načítá z parametru
      XML 'Konfigurace se načítá z XML
    End Enum


    Public Property Key As Integer = -1
    Public ReadOnly Property Category As String = ""
    Public Property Valid As Boolean = False
    Public Property Params As String = ""
    Public Property XML As String = ""
    Public Property Hidden As Boolean = False
    Private iSQLTimeout As Int32 = 0
    Public MustOverride ReadOnly Property LicenceLevel() As LicenceLevels
    Public Sub New(Key As Integer, Name As String)
      MyBase.New(True)
      Me.Key = Key
      Me.Name = Name
      Me.IDTaskType = TaskTypes.StandardTaskSet
    End Sub

    Public Sub New(Key As Integer, Name As String, Category As String)
      MyBase.New(True)

      Me.Key = Key
      Me.Name = Name
      ' Category is read-only, so this constructor writes its backing field directly; the
      ' two-argument constructor leaves it as an empty string.
      Me._Category = Category
      Me.IDTaskType = TaskTypes.StandardTaskSet
    End Sub

    ''' <summary>
    ''' Attaches a stored task record after construction and again forces the type to
    ''' StandardTaskSet, replacing any type set earlier.
    ''' </summary>
    Public Sub InitTask(TaskID As Integer, Params As String, XML As String)
      Me.IDTask = TaskID
      Me.IDTaskType = TaskTypes.StandardTaskSet
      Me.Params = Params
      Me.XML = XML
    End Sub

    Public Property SQLTimeout As Int32
      Get
        Return iSQLTimeout
      End Get
      Set
        iSQLTimeout = Value
        If Value = 0 Then Value = 30
      End Set
    End Property
  End Class
End Namespace
