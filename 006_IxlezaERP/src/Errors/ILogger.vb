' Declares one callback taking an exception and a reflected method.
Imports System.Reflection

Namespace Errors

    Public Interface ILogger

        Sub ExceptionRaised(ex As Exception, method As MethodBase)

    End Interface

End Namespace
