' Holds first-packing-label settings that can take any unset value from a parent settings object.
Namespace Transportation.PackingLabels

    Public Class FirstPackingLabelInfo

        ''' <summary>
        ''' Three states let _NA mean "not set here, use the parent", which a plain Boolean cannot
        ''' express.
        ''' </summary>
        Enum Boolean3State
            _NA = -1
            _False = 0
            _True = 1
        End Enum
        Public Property Enabled As Boolean3State = Boolean3State._NA
        Public Property PrintReportID As Integer = -1
        Public Property VirtualPrinter As String = ""

        Public Sub New()

        End Sub

        Public Sub New(Enabled As Boolean3State, PrintReportID As Integer, VirtualPrinter As String)
            Me.Enabled = Enabled
            Me.PrintReportID = PrintReportID
            Me.VirtualPrinter = VirtualPrinter
        End Sub

        ''' <summary>
        ''' Each unset argument falls back to ParentSettings: _NA Enabled, PrintReportID of zero or
        ''' below, or a blank VirtualPrinter. For example, (_NA, 0, " ") with a parent of (_True, 7,
        ''' "P1") gives (_True, 7, "P1"). ParentSettings and VirtualPrinter must not be Nothing.
        ''' </summary>
        Public Sub New(Enabled As Boolean3State, PrintReportID As Integer, VirtualPrinter As String, ParentSettings As FirstPackingLabelInfo)
            Me.Enabled = If(Enabled = Boolean3State._NA, ParentSettings.Enabled, Enabled)
            Me.PrintReportID = If(PrintReportID <= 0, ParentSettings.PrintReportID, PrintReportID)
            Me.VirtualPrinter = If(VirtualPrinter.Trim.Length = 0, ParentSettings.VirtualPrinter, VirtualPrinter)
        End Sub

        ''' <summary>
        ''' Copies all three values from ParentSettings, which must not be Nothing.
        ''' </summary>
        Public Sub New(ParentSettings As FirstPackingLabelInfo)
            Me.Enabled = ParentSettings.Enabled
            Me.PrintReportID = ParentSettings.PrintReportID
            Me.VirtualPrinter = ParentSettings.VirtualPrinter
        End Sub

    End Class

End Namespace
