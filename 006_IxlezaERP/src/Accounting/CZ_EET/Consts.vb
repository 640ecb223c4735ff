Namespace Accounting.CZ_EET
    ''' <summary>
    ''' Holds fixed values as Shared ReadOnly auto-properties that are initialized once and never
    ''' reassigned, so callers read them without creating an instance.
    ''' </summary>
    Public Class Consts
        ''' <summary>
        ''' Both endpoint strings give port 443 explicitly and differ only in host, so a caller
        ''' chooses one of the pair rather than building the address.
        ''' </summary>
        Public Shared ReadOnly Property EETURLDebug As String = "https://pg.eet.cz:443/eet/services/EETServiceSOAP/v3"
        Public Shared ReadOnly Property EETURL As String = "https://prod.eet.cz:443/eet/services/EETServiceSOAP/v3"
        Public Shared ReadOnly Property DebugDIC As String = "CZ1212121218"

        ''' <summary>
        ''' Computes to 7200.
        ''' </summary>
        Public Shared ReadOnly Property ExpTimeInSimpleMode As Integer = 60 * 60 * 2
        ''' <summary>
        ''' Computes to 2880.
        ''' </summary>
        Public Shared ReadOnly Property ExpTimeInStandardMode As Integer = 60 * 48
    End Class
End Namespace
