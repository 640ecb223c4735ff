' Result codes for sending an SMS through the gate, mostly with a Czech Description. The last
' three names are aliases.
Imports System.ComponentModel

Namespace Communication
    ''' <summary>
    ''' SMSGateResponseCode - Kód výsledku odeslání sms
    ''' </summary>
    Public Enum SMSGateResponseCode
        <Description("<neznámý stav>")>
        _NA = -1
        <Description("Odesláno úspěšně")>
        Success = 1
        <Description("API chyba při odeslání zprávy")>
        APIErr = 2
        <Description("Systémová chyba při odeslání zprávy")>
        SysErr = 3
        <Description("Chyba inicializace SMS brány")>
        InitErr = 4
        ''' <summary>
        ''' Submitted (5) is separate from Success (1), so a comparison with Sent matches only 1.
        ''' </summary>
        <Description("Předáno k odeslání")>
        Submitted = 5
        ''' <summary>
        ''' Sent, Error and ServiceError share the values of Success, SysErr and APIErr.
        ''' </summary>
        Sent = Success
        [Error] = SysErr
        ServiceError = APIErr
    End Enum
End Namespace
