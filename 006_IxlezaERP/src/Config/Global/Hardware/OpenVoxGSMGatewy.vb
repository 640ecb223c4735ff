Imports System.ComponentModel

Namespace Config.Global.Hardware.SMSServices
    ''' <summary>
    ''' OpenVox GSM gateway: the address of its web API, the SMS login and the extra URL parameters
    ''' (beginning with "&amp;") that Communication.SMS.Services.OpenVoxDirect/OpenVoxSpooler append.
    ''' </summary>
    Public Class OpenVoxGSMGatewy
        Inherits Configuration(Of OpenVoxGSMGatewy)

        ''' <summary>
        ''' Each of the four properties reads and writes one string under its own numeric code
        ''' through GetValueString/SetValueString. The codes must stay distinct, or two settings
        ''' would share one stored value. Getters return "" when nothing is stored.
        ''' </summary>
        <DisplayName("Adresa API (http)")>
        Public Property APIHTTPUrl As String
            Get
                Return GetValueString(10006001, "")
            End Get
            Set(value As String)
                SetValueString(10006001, value)
            End Set
        End Property

        <DisplayName("Přihlašovací jméno")>
        Public Property APISMSLogin As String
            Get
                Return GetValueString(10006002, "")
            End Get
            Set(value As String)
                SetValueString(10006002, value)
            End Set
        End Property

        <DisplayName("Heslo")>
        Public Property APISMSPassword As String
            Get
                Return GetValueString(10006003, "")
            End Get
            Set(value As String)
                SetValueString(10006003, value)
            End Set
        End Property

        ''' <summary>
        ''' Stored and returned verbatim: nothing here checks the leading "&amp;" or escapes the
        ''' text, so callers receive exactly what was entered.
        ''' </summary>
        <DisplayName("Další parametry")>
        Public Property APIAdditionalParameters As String
            Get
                Return GetValueString(10006004, "")
            End Get
            Set(value As String)
                SetValueString(10006004, value)
            End Set
        End Property

    End Class
End Namespace
