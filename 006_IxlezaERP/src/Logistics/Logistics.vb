' Implements ILogistics; GetNew builds a new instance on every read, while SetNew replaces a
' single object kept in a shared field.
Namespace Logistics
    Public Class Logistics
        Implements ILogistics
        Private Shared InterfaceClass As Object = Nothing
        Public Shared ReadOnly Property GetNew() As Logistics
            Get
                Return New Logistics()
            End Get
        End Property
        Public Shared Sub SetNew(InterfaceClass As Object)
            Logistics.InterfaceClass = InterfaceClass
        End Sub
    End Class
End Namespace
