''' <summary>
''' Returns the Overview text stored in the project's resources.
''' </summary>
Public Class Overview

    Public Shared Function GetOverview() As String

        Return My.Resources.Overview

    End Function

End Class
