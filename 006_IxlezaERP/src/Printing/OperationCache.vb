Namespace Printing
''' <summary>
''' Process-wide store of the last used print settings. Every member is Shared, so all callers in
''' the process read and overwrite the same values, with no locking.
''' </summary>
Public Class OperationCache
    ''' <summary>
    ''' -1 means no report has been set yet.
    ''' </summary>
    Private Shared iReportID As Integer = -1
    Private Shared iVirtualServer As String = ""
    Private Shared iTargetPrinter As String = ""
    ''' <summary>
    ''' Holds the time the class was first used, not a real settings change, until SettingsDate is
    ''' assigned.
    ''' </summary>
    Private Shared iSettingsDate As Date = Now

    ''' <summary>Get and set ID-Report with opened for virtual print settings</summary>
    ''' 	<remarks>
    '''		<example>
    '''     	<code>
    '''         Ixleza.ERP.Printing.OperationCache.ReportID = ucVIPrintSettings1.ReportID
    ''' 		</code>
    '''		</example>
    ''' 	</remarks>
    Public Shared Property ReportID() As Integer
        Get
            Return OperationCache.iReportID
        End Get
        Set(ByVal value As Integer)
            OperationCache.iReportID = value
        End Set
    End Property

    ''' <summary>Get and set virtual server name for job print (local store virtual server as last used)</summary>
    ''' 	<remarks>
    '''		<example>
    '''     	<code>
    '''         Dim VirtualServer As String = Ixleza.ERP.Printing.OperationCache.VirtualServer
    ''' 		</code>
    '''		</example>
    ''' 	</remarks>
    Public Shared Property VirtualServer() As String
        Get
            Return OperationCache.iVirtualServer
        End Get
        Set(ByVal value As String)
            OperationCache.iVirtualServer = value
        End Set
    End Property

    ''' <summary>Get and set printer name that was used for print job for last report (local store printer name as last used)</summary>
    ''' 	<remarks>
    '''		<example>
    '''     	<code>
    '''         Dim TargerPrinter As String = Ixleza.ERP.Printing.OperationCache.TargerPrinter
    ''' 		</code>
    '''		</example>
    ''' 	</remarks>
    Public Shared Property TargerPrinter() As String
        Get
            Return OperationCache.iTargetPrinter
        End Get
        Set(ByVal value As String)
            OperationCache.iTargetPrinter = value
        End Set
    End Property

    ''' <summary>Get and set date of last changes for printsettings</summary>
    ''' 	<remarks>
    '''		<example>
    '''     	<code>
    '''         Ixleza.ERP.Printing.OperationCache.SettingsDate = Now
    ''' 		</code>
    '''		</example>
    ''' 	</remarks>
    Public Shared Property SettingsDate() As Date
        Get
            Return iSettingsDate
        End Get
        Set(ByVal value As Date)
            iSettingsDate = value
        End Set
    End Property
End Class
End Namespace
