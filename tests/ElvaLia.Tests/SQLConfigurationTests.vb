Imports Ixleza.ElvaLia.SQLClient

Public Class SQLConfigurationTests
    <Fact>
    Public Sub ConnectionStringComesFromTheConfigurationOfTheSource()
        ' ApplicationName, ApplicationVersion and ApplicationMachine are shared settings that go
        ' into the "Application name" part of every connection string, written as name.version
        ' (user not logged in  - machine).
        SQLConfiguration.ApplicationName = "ERP"
        SQLConfiguration.ApplicationVersion = "1.2"
        SQLConfiguration.ApplicationMachine = "PC1"
        SQLConfiguration.Configuration(DataSourceType.Primary) = New SQLConfiguration("db.local", "Ixleza", "erp", "heslo")
        ' Configuration slots are shared between tests, so each test clears the ones it set in
        ' Finally; otherwise a later test would inherit this server.
        Try
            Dim expected = " server=tcp:db.local;Database=Ixleza;User ID=erp;password=heslo;Connection Timeout=5;Pooling=true;Min Pool Size=0;Max Pool Size=10;Application name=ERP.1.2 (user not logged in  - PC1)"
            Assert.Equal(expected, SQLConfiguration.ConnectionString(DataSourceType.Primary))
            ' Sources without a configuration of their own use the primary one.
            Assert.Equal(expected, SQLConfiguration.ConnectionString(DataSourceType.Internal))

            ' With pooling off, the string says Pooling=false and leaves out the Min and Max Pool
            ' Size parts that appear when pooling is on.
            SQLConfiguration.Configuration(DataSourceType.Secondary) = New SQLConfiguration("db2", "Archiv", "erp", "x") With {.Pooling = False}
            Assert.Equal(" server=tcp:db2;Database=Archiv;User ID=erp;password=x;Connection Timeout=5;Pooling=false;Application name=ERP.1.2 (user not logged in  - PC1)",
                         SQLConfiguration.ConnectionString(DataSourceType.Secondary))
        Finally
            SQLConfiguration.Configuration(DataSourceType.Primary) = Nothing
            SQLConfiguration.Configuration(DataSourceType.Secondary) = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub ConnectionStringCarriesTheConfiguredTimeout()
        SQLConfiguration.Configuration(DataSourceType.Primary) = New SQLConfiguration("db.local", "Ixleza", "erp", "heslo") With {.ConnectionTimeout = 30}
        Try
            Assert.Contains(";Connection Timeout=30;", SQLConfiguration.ConnectionString(DataSourceType.Primary))
            ' The overload taking the configuration object builds the string with the same timeout
            ' as the one taking the source type.
            Assert.Contains(";Connection Timeout=30;", SQLConfiguration.ConnectionString(SQLConfiguration.Configuration(DataSourceType.Primary)))
        Finally
            SQLConfiguration.Configuration(DataSourceType.Primary) = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub CommandReachesTheConfiguredServerOverTheNetwork()
        ' Nothing listens on port 1 of this machine, so opening fails in the network layer.
        SQLConfiguration.Configuration(DataSourceType.Primary) = New SQLConfiguration("127.0.0.1,1", "Ixleza", "erp", "heslo")
        Try
            Assert.Throws(Of Microsoft.Data.SqlClient.SqlException)(Sub() Call New SQLCommand("SELECT 1").Dispose())
        Finally
            SQLConfiguration.Configuration(DataSourceType.Primary) = Nothing
        End Try
    End Sub
End Class
