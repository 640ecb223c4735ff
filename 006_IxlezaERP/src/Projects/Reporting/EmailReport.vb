' Declares an empty EmailReport class with one parameterless constructor.
Namespace Projects.Reporting

    Public Class EmailReport

        Public Sub New()

        End Sub

    End Class

End Namespace
