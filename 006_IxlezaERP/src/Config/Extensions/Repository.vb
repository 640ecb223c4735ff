Namespace Config.Extensions
    ''' <summary>
    ''' ConfigurationsGlobal is shared, so every caller in the process sees and changes the same
    ''' list.
    ''' </summary>
    Public Class Repository
        ''' <summary>
        ''' Globální proměnné z rozšíření
        ''' </summary>
        ''' <remarks>!Toto kdo použije spatně, nebo závisle na tom, tak může poničit aplikaci!</remarks>
        Public Shared ConfigurationsGlobal As New List(Of ExtendedConfiguration)

    End Class
End Namespace
