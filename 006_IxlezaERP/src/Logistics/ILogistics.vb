Namespace Logistics
    ''' <summary>
    ''' What a Logistics object offers; no caller asks it for anything yet.
    ''' </summary>
    Public Interface ILogistics
    End Interface
End Namespace
