' Holds one report's virtual-print settings: which local printer it goes to, whether it becomes
' text output, goes through an external application or goes straight to a port, plus copy, duplex
' and tray options. Everything is supplied once through the constructor. After that, only the
' local printer can be changed. Mappings files each instance under a key built from its IDReport.
Namespace Printing.VirtualPrint
Public Class Mapping
    ''' <summary>
    ''' The only constructor assigns all sixteen fields, so these initial values are always replaced
    ''' and never reach a caller.
    ''' </summary>
    Private iIDReport As Integer = -1
    Private iReportName As String = ""
    Private iLocalPrinter As String = ""
    Private iGenerateTextOutput As Boolean = False
    Private iUseExternalAppForPrint As Boolean = False
    Private iUseDirectPortTransfer As Boolean = False
    Private iPrintCopyType As PrintCopyTypes = PrintCopyTypes.UseGlobalSettings
    Private iDuplexType As DuplexType = DuplexType.Simplex
    Private iDirectPortName As String = ""
    Private iExternalAppCommand As String = ""
    ''' <summary>
    ''' Stored exactly as given, with no range check; the same holds for TextFileLFHeader.
    ''' </summary>
    Private iTextFileLF As Integer = 1
    Private iTextFileLFHeader As Integer = 1
    Private iCutPaperSequence As String = ""
    Private iChangeTargetTray As Boolean = False
    Private iTargetTray As String = ""
    ''' <summary>
    ''' Only exposed through the read-only MappingLocked; nothing in this class checks it, so a
    ''' locked mapping still accepts a new LocalPrinter.
    ''' </summary>
    Private iMappingLocked As Boolean = False

    Public ReadOnly Property DuplexType As DuplexType
        Get
            Return iDuplexType
        End Get
    End Property

    Public ReadOnly Property PrintCopyType As PrintCopyTypes
        Get
            Return iPrintCopyType
        End Get
    End Property

    Public ReadOnly Property ChangeTargetTray As Boolean
        Get
            Return iChangeTargetTray
        End Get
    End Property

    Public ReadOnly Property TargetTray As String
        Get
            Return iTargetTray
        End Get
    End Property

    Public ReadOnly Property MappingLocked As Boolean
        Get
            Return iMappingLocked
        End Get
    End Property

    ''' <summary>
    ''' Mappings builds its lookup key from this value, so two mappings with the same IDReport
    ''' cannot both be stored there.
    ''' </summary>
    Public ReadOnly Property IDReport As Integer
        Get
            Return iIDReport
        End Get
    End Property

    Public ReadOnly Property ReportName As String
        Get
            Return iReportName
        End Get
    End Property

    ''' <summary>
    ''' The only writable property, so the target printer can be redirected after construction while
    ''' every other option keeps its constructor value.
    ''' </summary>
    Public Property LocalPrinter As String
        Get
            Return iLocalPrinter
        End Get
        Set(value As String)
            iLocalPrinter = value
        End Set
    End Property

    Public ReadOnly Property GenerateTextOutput As Boolean
        Get
            Return iGenerateTextOutput
        End Get
    End Property

    Public ReadOnly Property UseExternalAppForPrint As Boolean
        Get
            Return iUseExternalAppForPrint
        End Get
    End Property

    Public ReadOnly Property ExternalAppCommand As String
        Get
            Return iExternalAppCommand
        End Get
    End Property

    Public ReadOnly Property UseDirectPortTransfer As Boolean
        Get
            Return iUseDirectPortTransfer
        End Get
    End Property

    Public ReadOnly Property DirectPortName As String
        Get
            Return iDirectPortName
        End Get
    End Property

    Public ReadOnly Property TextFileLF As Integer
        Get
            Return iTextFileLF
        End Get
    End Property

    Public ReadOnly Property TextFileLFHeader As Integer
        Get
            Return iTextFileLFHeader
        End Get
    End Property

    Public ReadOnly Property CutPaperSequence As String
        Get
            Return iCutPaperSequence
        End Get
    End Property

    ''' <summary>
    ''' Arguments are positional and several neighbours share a type, for example the Booleans
    ''' _GenerateTextOutput and _UseExternalAppForPrint, or _ChangeTargetTray and _TargetTray, so
    ''' swapping two of them still compiles and silently stores the wrong setting. Values, including
    ''' Nothing strings, are kept without validation.
    ''' </summary>
    Public Sub New(_IDReport As Integer, _ReportName As String, _LocalPrinter As String, _GenerateTextOutput As Boolean, _UseExternalAppForPrint As Boolean, _
                   _ExternalAppCommand As String, _TextFileLF As Integer, _TextFileLFHeader As Integer, _CutPaperSequence As String, _MappingLocked As Boolean, _
                   _UseDirectPortTransfer As Boolean, _DirectPortName As String, _PrintCopyType As PrintCopyTypes, _DuplexType As DuplexType, _ChangeTargetTray As Boolean, _TargetTray As String)
        iIDReport = _IDReport
        iReportName = _ReportName
        iLocalPrinter = _LocalPrinter
        iGenerateTextOutput = _GenerateTextOutput
        iUseExternalAppForPrint = _UseExternalAppForPrint
        iExternalAppCommand = _ExternalAppCommand
        iTextFileLF = _TextFileLF
        iTextFileLFHeader = _TextFileLFHeader
        iCutPaperSequence = _CutPaperSequence
        iMappingLocked = _MappingLocked
        iUseDirectPortTransfer = _UseDirectPortTransfer
        iDirectPortName = _DirectPortName
        iPrintCopyType = _PrintCopyType
        iDuplexType = _DuplexType
        iTargetTray = _TargetTray
        iChangeTargetTray = _ChangeTargetTray
    End Sub

End Class
End Namespace
