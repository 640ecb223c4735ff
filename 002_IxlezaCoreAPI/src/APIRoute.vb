''' <summary>
''' Attribute carrying a route string, which is set when the attribute is constructed and then
''' exposed read-only through Route.
''' </summary>
Public Class APIRoute

    Inherits Attribute


    Private _Route As String = ""

    Public ReadOnly Property Route As String
        Get
            Return _Route
        End Get
    End Property


    Public Sub New(ByVal Route As String)
        MyBase.New

        _Route = Route

    End Sub

End Class
