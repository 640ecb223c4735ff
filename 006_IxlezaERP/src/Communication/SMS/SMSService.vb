' Values are implicit: BulkGate is 0, OpenVoxGate is 1 and OpenVoxDirect is 2, so BulkGate is the
' default.
Imports System.ComponentModel

Namespace Communication.SMS
Public Enum SMSService
    <Description("BulgGate agregátor")>
    BulkGate

    <Description("OpenVOX GSM brána")>
    OpenVoxGate

    <Description("OpenVOX API")>
    OpenVoxDirect
End Enum
End Namespace
