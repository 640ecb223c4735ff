Imports Ixleza.ERP.Database.Maintenance

Public Class MaintenanceSettingsTests

    <Fact>
    Public Sub ScheduledMaintenanceSettingsSurviveTheirTaskXml()
        Dim cfg As New EngineConfiguration With {.Profile = EngineConfiguration.Profiles._DailyMaintenance}
        ' The timeout is set after the profile, so the copy shows whether an explicit value
        ' outlives the profile's own settings in the XML.
        cfg.ClearInvalidReplacingTimeout = 120

        ' The copy is filled only from the XML of cfg, so every value checked below must come
        ' through that XML.
        Dim copy As New EngineConfiguration With {.XML = cfg.XML}
        Assert.Equal(EngineConfiguration.Profiles._DailyMaintenance, copy.Profile)
        Assert.False(copy.ClearInvalidProducts)
        Assert.True(copy.ClearEmailHistory)
        Assert.True(copy.ReindexWarehouse)
        Assert.Equal(120, copy.ClearInvalidReplacingTimeout)
    End Sub

End Class
