Imports System.ComponentModel

#Region "Docstrings"
''' <summary>
'''  Globální konstanty pro naplánované úkoly.
''' </summary>
#End Region
Namespace Config.Global.TaskScheduler
#Region "ManuallyTaskStartOptions"
    ''' <summary>
    ''' RunOnLocal is zero, so an unset or default value runs the task locally, matching its
    ''' description's default.
    ''' </summary>
    Public Enum ManuallyTaskStartOptions
        ''' <summary>
        ''' Lokální spuštění na pozadí spuštěného NX klienta.
        ''' </summary>
        <Description("Spustit lokálně (výchozí)")>
        RunOnLocal = 0
        ''' <summary>
        ''' Naplánování úkolu na serverovou frontu.
        ''' </summary>
        <Description("Spustit jako server")>
        RunOnServer = 1
    End Enum
#End Region

End Namespace
