Namespace Reflect
    ''' <summary>
    ''' Declares no members, so it holds no state or behaviour.
    ''' </summary>
    Public Class Enums

    End Class

End Namespace
