Namespace Reflect
    ''' <summary>
    ''' Adds nothing; exposes the ElvaLia enum helpers in this namespace.
    ''' </summary>
    Public Class Enums
        Inherits ElvaLia.Reflect.Enums
    End Class
End Namespace
