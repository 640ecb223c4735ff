Imports Ixleza.ERP.External.Scheduller

' A scheduled task's settings travel as XML between the schedule manager and the task.
Public Class TaskConfigurationTests

    ''' <summary>
    ''' The settings go to text through the XML property, and InitTask rebuilds Config from that
    ''' text; each field must come back unchanged.
    ''' </summary>
    <Fact>
    Public Sub SettingsRoundTripThroughTheTaskXML()
        Dim c As New TI_Export_Invoices_XP0093.TaskConfiguration With {
            .Partners = "12,15", .DaysBack = 9, .FTPHost = "127.0.0.1", .FTPPort = 2121,
            .FTPPasiveMode = False, .FTPRemoteFolder = "in", .LocalTempFolder = "/tmp/xp0093"}
        Dim t As New TI_Export_Invoices_XP0093
        t.InitTask(4, "", c.XML)
        Dim r = DirectCast(t.Config, TI_Export_Invoices_XP0093.TaskConfiguration)
        Assert.Equal("12,15", r.Partners)
        Assert.Equal(9, r.DaysBack)
        Assert.Equal("127.0.0.1", r.FTPHost)
        Assert.Equal(2121, r.FTPPort)
        Assert.False(r.FTPPasiveMode)
        Assert.Equal("in", r.FTPRemoteFolder)
        Assert.Equal("/tmp/xp0093", r.LocalTempFolder)
    End Sub

    <Fact>
    Public Sub MissingAttributesKeepDefaultsOrBecomeEmpty()
        ' FTPHost holds "old" before the XML is set, to show what setting XML does to it.
        Dim r As New TI_Export_Invoices_XP0093.TaskConfiguration With {.FTPHost = "old"}
        r.XML = "<Configuration Partners=""3"" />"
        Assert.Equal("3", r.Partners)
        ' DaysBack, absent from the XML, falls back to 5, while the absent FTPHost becomes empty
        ' rather than keeping "old".
        Assert.Equal(5, r.DaysBack)
        Assert.Equal("", r.FTPHost)
    End Sub

End Class
