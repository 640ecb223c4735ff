' Declares an empty Projects.Project class with one parameterless constructor.
Namespace Projects

    Public Class Project


        Public Sub New()

        End Sub

    End Class

End Namespace
