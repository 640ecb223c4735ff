' Pairs a start and a stop Date, either set together or left at Date.MinValue by the parameterless
' constructor.
Namespace Entities
    Public Class StartStopTime
        Public Property StartTime As Date
        Public Property StopTime As Date

        Public Sub New()

        End Sub
        Public Sub New(startTime As Date, stopTime As Date)
            Me.StartTime = startTime
            Me.StopTime = stopTime
        End Sub
    End Class
End Namespace
