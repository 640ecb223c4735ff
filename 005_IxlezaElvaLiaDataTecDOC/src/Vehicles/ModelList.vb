' Loads the model series of one manufacturer into the keyed item list, from the SOAP service or
' the offline SQL database as Client.Source selects. The manufacturer in Params supplies both the
' ID to filter on and the target type. Each model keeps a reference to that manufacturer together
' with its construction year range.
Imports Ixleza.ElvaLia.Catalogs
Imports Ixleza.ElvaLia.Catalogs.TecDOC
Imports Ixleza.ElvaLia.SQLClient
Namespace Vehicles
    ''' <summary>
    ''' Implements listing of Models from various TecDoc data sources.
    ''' </summary>
    Public Class ModelList
        Inherits TecDOC.Common.TecDocItemsList(Of Catalogs.Vehicles.Model, ModelList.Params)

        Sub New(ByVal Options As Params)
            MyBase.New(Options)
        End Sub

        Protected Overrides Sub ProcessInternal()
            Try

                Select Case Client.Source

                    Case TecDocDataSource.OnLineCloud 'SOAP WebService
                        Dim ModelSeriesRequest As New Proxy.modelSeriesRequest
                        With ModelSeriesRequest
                            .provider = Client.SOAPProvider
                            .lang = Options.Language.ToString()
                            .country = Client.SOAPCountry.ToString()
                            .manuId = Options.Manufacturer.ID
                            .linkingTargetType = Options.Manufacturer.TargetType.ToString()
                        End With
                        'Make request and process response
                        Dim ModelSeriesResponse As Proxy.modelSeriesResponse = Client.SOAP.getModelSeries(ModelSeriesRequest)
                        If ModelSeriesResponse.data IsNot Nothing Then
                            For Each Record As Proxy.modelSeriesRecord In ModelSeriesResponse.data
                                ' Years stay 0 when the SOAP record leaves them unspecified, so a
                                ' record with only yearOfConstrFrom set gives a model with that
                                ' start year and an end year of 0.
                                Dim ModelyearOD As Integer = 0
                                Dim ModelyearDO As Integer = 0
                                If Record.yearOfConstrFromSpecified Then
                                    ModelyearOD = Record.yearOfConstrFrom
                                End If
                                If Record.yearOfConstrToSpecified Then
                                    ModelyearDO = Record.yearOfConstrTo
                                End If
                                Dim Model As New Catalogs.Vehicles.Model(Options.Manufacturer, Record.modelId, Record.modelname, ModelyearOD, ModelyearDO)
                                TryAdd(Model.ID, Model)
                            Next
                        End If
                    ' Missing years come back as -1 here through isnull, so offline models mark a
                    ' missing year with -1 where SOAP models use 0; code comparing years must
                    ' accept both.
                    Case TecDocDataSource.OffLine

                        Using cmd As New SQLCommand(Client.SQLConnection)
                            ' Although the descriptions table is LEFT JOINed, the WHERE condition
                            ' on t.SprachNr drops series with no description in the requested
                            ' language. Only PKW and LKW add a flag filter (pkw=1 or nkw=1); other
                            ' target types get every non-deleted series of the manufacturer.
                            cmd.CommandText = $" Declare @IDLanguage int; Set @IDLanguage = isnull((Select SprachNr FROM [020_Language] With (nolock) WHERE isocode='{Options.Language.ToString}'),-1)  " &
                                              $" SELECT models.KModNr As ModelID, t.Bez As Model, isnull(models.Bjvon,-1) As ModelOd, isnull(models.BJBis,-1) As ModelDo " &
                                              $" FROM [110_VehicleModelSeries] models With (nolock) " &
                                              $" LEFT JOIN [012_CountryAndLanguageDependentDescriptions] t On t.LBezNr=models.LBezNr " &
                                              $" WHERE t.SprachNr =@IDLanguage And models.[delete]=0 And models.HerNr=" &
                                              Options.Manufacturer.ID &
                                              $"{ If(Options.Manufacturer.TargetType = TecDocTargetType.PKW, " And models.pkw=1 ", "") }{ If(Options.Manufacturer.TargetType = TecDocTargetType.LKW, " And models.nkw=1 ", "") } ORDER BY t.Bez  "

                            Do While cmd.Read
                                ' The reader column names ModelID, Model, ModelOd and ModelDo are
                                ' the aliases set in the query, so they must change together.
                                Dim Model As New Catalogs.Vehicles.Model(Options.Manufacturer, cmd.ReadInt32("ModelID", -1), cmd.ReadString("Model"), cmd.ReadInt32("ModelOd"), cmd.ReadInt32("ModelDo"))
                                TryAdd(Model.ID, Model)
                            Loop

                        End Using

                End Select

            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Options for ModelList: the context and language handled by ParamsBase plus the
        ''' manufacturer whose series are listed.
        ''' </summary>
        Public Class Params
            Inherits ParamsBase

            ''' <summary>
            ''' Set only by the constructor; ProcessInternal reads its ID and TargetType in both
            ''' source paths, so it must not be Nothing.
            ''' </summary>
            Public ReadOnly Property Manufacturer As Catalogs.Vehicles.Manufacturer

            Public Sub New(ByVal Context As String, ByVal Language As ElvaLia.Culture.Languages, ByVal Manufacturer As Catalogs.Vehicles.Manufacturer)
                MyBase.New(Context, Language)
                Me.Manufacturer = Manufacturer
            End Sub

        End Class

    End Class
End Namespace
