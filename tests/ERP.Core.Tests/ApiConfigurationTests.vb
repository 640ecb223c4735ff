Imports System.IO
Imports Ixleza.ERP

''' <summary>
''' Runs an API instance configuration through Save, Load and Delete in a fresh temporary folder,
''' which the Finally removes even when an assertion fails.
''' </summary>
Public Class ApiConfigurationTests

    <Fact>
    Public Sub InstanceConfigurationIsStoredEncryptedAndReadBack()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "erp-core-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Try
            Dim cfg As New API.Configuration With {.InstanceName = "Shop1", .Server = "127.0.0.1", .Database = "ERP", .User = "api", .Password = "tajne", .EndpointPort = 5050}
            Assert.True(API.Configuration.Save(dir, cfg))
            ' Save names the file after InstanceName with the .nxcfg extension, and its raw text
            ' must not contain the plain password, while Load must still give that password back.
            Dim file As String = Path.Combine(dir, "Shop1.nxcfg")
            Assert.DoesNotContain("tajne", IO.File.ReadAllText(file))

            Dim back = API.Configuration.Load(file)
            Assert.Equal("ERP", back.Database)
            Assert.Equal("tajne", back.Password)
            Assert.Equal(5050, back.EndpointPort)
            ' ExecutableName is not set on cfg, so this value has to come from Load itself.
            Assert.Equal("Ixleza.ERP.API.Web", back.ExecutableName)

            Assert.True(API.Configuration.Delete(dir, cfg))
            ' Once the file is gone, a second Delete of the same instance answers False.
            Assert.False(API.Configuration.Delete(dir, cfg))
        Finally
            Directory.Delete(dir, True)
        End Try
    End Sub

End Class
