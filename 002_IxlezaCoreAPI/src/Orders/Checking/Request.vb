' Request to check one order, identified by a required order number.
Imports System.ComponentModel.DataAnnotations


Namespace Orders.Checking
    Public Class Request
        Inherits API.Request

        <Required>
        Public Property OrderNo As String = ""

    End Class

End Namespace
