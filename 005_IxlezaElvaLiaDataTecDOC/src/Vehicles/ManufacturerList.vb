' Loads the vehicle manufacturers for one target type into the keyed item list, from the SOAP
' service or the offline SQL database as Client.Source selects. Subclasses pass their Params
' through the constructor and must supply PostProcess. PostProcess runs in the Finally block after
' every load attempt, whether the source returned rows, returned none or threw.
Imports Ixleza.ElvaLia.Catalogs.TecDOC
Imports Ixleza.ElvaLia.SQLClient
Namespace Vehicles
    ''' <summary>
    ''' Implements listing of manufacturers from various TecDoc data sources.
    ''' </summary>
    Public MustInherit Class ManufacturerList(Of Params As ManufacturerList.Params)
        Inherits TecDOC.Common.TecDocItemsList(Of Catalogs.Vehicles.Manufacturer, Params)

        ''' <summary>
        ''' Runs once at the end of each ProcessInternal call, after all TryAdd calls and also when
        ''' loading failed, so it must cope with a partly filled or empty list.
        ''' </summary>
        Public MustOverride Sub PostProcess()

        Sub New(ByVal Options As Params)
            MyBase.New(Options)
        End Sub

        Protected Overrides Sub ProcessInternal()
            Try

                Select Case Client.Source

                    ' A response whose data is Nothing adds no manufacturers; each record becomes
                    ' a Manufacturer tagged with Options.Target and keyed by its ID.
                    Case TecDocDataSource.OnLineCloud 'SOAP WebService
                        Dim MfrlsRequest As New Proxy.manufacturersRequest
                        With MfrlsRequest
                            .provider = Client.SOAPProvider
                            .lang = Options.Language.ToString()
                            .country = Client.SOAPCountry.ToString()
                            .linkingTargetType = Options.Target.ToString()
                        End With
                        'Make request and process response
                        Dim MfrlsResponse As Proxy.manufacturersResponse = Client.SOAP.getManufacturers(MfrlsRequest)
                        If MfrlsResponse.data IsNot Nothing Then
                            For Each item As Proxy.manufacturersRecord In MfrlsResponse.data
                                Dim Mfr As New Catalogs.Vehicles.Manufacturer(Options.Target, item.manuId, item.manuName)
                                TryAdd(Mfr.ID, Mfr)
                            Next
                        End If
                    ' The query lists only manufacturers that own at least one non-deleted model
                    ' series with a vehicle type, are flagged for the target and have a
                    ' description in the requested language, sorted by that description; an
                    ' unknown isocode sets @IDLanguage to -1.
                    Case TecDocDataSource.OffLine

                        Using cmd As New SQLCommand(Client.SQLConnection)
                            ' The model series filter is nkw=1 for LKW and pkw=1 for every other
                            ' target, while the manufacturer filters use the flag column of the
                            ' target, so Target = Axle yields man.achse=1 and m.achse=1 but still
                            ' models.pkw=1.
                            cmd.CommandText = $" DECLARE @IDLanguage int; SET @IDLanguage = isnull((SELECT SprachNr FROM [020_Language] with (nolock) WHERE isocode='{Options.Language.ToString}'),-1)   SELECT       m.HerNr As ID     ,t.Bez As Man " &
                                $"   FROM [100_Manufacturer] m With (nolock)  JOIN     (SELECT man.HerNr, count(*) as pocet FROM [100_Manufacturer] man With (nolock) " &
                                $"    JOIN [110_VehicleModelSeries] models With (nolock) On models.[delete]=0 And models.HerNr=man.HerNr { If(Options.Target <> TecDocTargetType.LKW, " And models.pkw=1 ", "") }{ If(Options.Target = TecDocTargetType.LKW, " And models.nkw=1 ", "") }" &
                                $"    JOIN [120_VehicleTypes] vt With (nolock) On vt.KModNr=models.KModNr " &
                                $"    WHERE { If(Options.Target = TecDocTargetType.PKW, " man.pkw=1 ", "")}{ If(Options.Target = TecDocTargetType.LKW, " man.nkw=1 ", "")}{If(Options.Target = TecDocTargetType.EnginePkw, " man.motor=1 ", "") }{ If(Options.Target = TecDocTargetType.Axle, " man.achse=1 ", "") }{ If(Options.Target = TecDocTargetType.VGL, " man.vgl=1 ", "") }" &
                                $"    GROUP BY man.HerNr    ) tab ON tab.HerNr=m.HerNr  JOIN [012_CountryAndLanguageDependentDescriptions] t With (nolock) On t.LBezNr = m.LBezNr " &
                                $"   WHERE m.[delete]=0 And t.SprachNr=@IDLanguage   { If(Options.Target = TecDocTargetType.PKW, " And m.pkw=1 ", "")}{ If(Options.Target = TecDocTargetType.LKW, " And m.nkw=1 ", "")}{ If(Options.Target = TecDocTargetType.EnginePkw, " And m.motor=1 ", "") }{ If(Options.Target = TecDocTargetType.Axle, " And m.achse=1 ", "") }{ If(Options.Target = TecDocTargetType.VGL, " And m.vgl=1 ", "")} ORDER BY t.Bez "

                            ' Columns are read by the aliases ID and Man set in the query above,
                            ' so renaming an alias means changing both places.
                            Do While cmd.Read
                                Dim Mfr As New Catalogs.Vehicles.Manufacturer(Options.Target, cmd.ReadInt32("ID"), cmd.ReadString("Man"))
                                TryAdd(Mfr.ID, Mfr)
                            Loop
                        End Using

                End Select

            Catch ex As Exception
                ' Rethrows unchanged, keeping the original stack trace; PostProcess still runs
                ' through Finally before the exception leaves.
                Throw
            Finally
                PostProcess()
            End Try
        End Sub

    End Class
End Namespace
