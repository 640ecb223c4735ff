' Loads engine records into EngineList, either from the online SOAP service or from an offline SQL
' database, as chosen by Client.Source. The parameter object passed to the constructor decides the
' lookup (by model, by number plate or by KType number), and ProcessInternal routes to the
' matching Process method by its exact runtime type. Online, each lookup first gathers distinct
' car IDs, groups them with NxDivide(25) and queues one LoadEnginesInternal action per group.
' RunActions then runs those actions, which fetch full vehicle details and add one Engine per
' vehicle. Offline, the model lookup builds engines straight from SQL rows, then appends motor
' codes and KBA numbers for each engine.
Imports System.ComponentModel
Imports System.Collections.Concurrent
Imports Ixleza.ElvaLia.Extensions
Imports Ixleza.ElvaLia.Extensions.TypeExtensions

Namespace Vehicles

	''' <summary>
	''' Sealed catalog engine that only forwards its constructor; ExpandableObjectConverter lets a
	''' PropertyGrid show its properties as an expandable node.
	''' </summary>
	<TypeConverter(GetType(ExpandableObjectConverter))> Public NotInheritable Class Engine

		Inherits ElvaLia.Catalogs.Vehicles.Engine

		Sub New(Model As ElvaLia.Catalogs.Vehicles.Model, ID As Integer, Name As String)
			MyBase.New(Model, ID, Name)
		End Sub

	End Class

	''' <summary>
	''' Keyed collection of Engine objects, filled by ProcessInternal from the Options given to one
	''' of the three constructors; the constructor used fixes which lookup runs.
	''' </summary>
	Public Class EngineList

		Inherits ElvaLia.Data.TecDOC.Common.TecDocItemsList(Of Engine, Params)

		Sub New(Options As ParamsByModel)
			MyBase.New(Options)
		End Sub

		Sub New(Options As ParamsByNumberPlate)
			MyBase.New(Options)
		End Sub

		Sub New(Options As ParamsByKType)
			MyBase.New(Options)
		End Sub

		''' <summary>
		''' Compares Options.GetType for exact equality, which works because each parameter class is
		''' NotInheritable; an Options object of any other type matches no case and loads nothing.
		''' </summary>
		Protected Overrides Sub ProcessInternal()
			Select Case Options.GetType

				Case GetType(ParamsByModel)
					ProcessModel(Options)

				Case GetType(ParamsByNumberPlate)
					ProcessNumberPlate(Options)

				Case GetType(ParamsByKType)
					ProcessKType(Options)

			End Select
		End Sub

		'Process
		Private Sub ProcessModel(Options As ParamsByModel)
			' Loads every engine of Options.Model: online it asks for car IDs by manufacturer and
			' model and defers the detail fetch to LoadEnginesInternal, while offline it reads
			' vehicle type rows and their codes directly with SQL.
			Try
				Select Case Client.Source
					Case ElvaLia.Data.TecDOC.TecDocDataSource.OnLineCloud
						' The Specified flags must be True, or the XmlSerializer leaves the
						' value-type fields manuId and modId out of the request.
						Dim p As New Ixleza.ElvaLia.Data.TecDOC.Proxy.vehicleIdsByCriteriaRequest() With {
							.provider = Client.SOAPProvider,
							.lang = Options.Language.ToString(),
							.countriesCarSelection = Client.SOAPCountry.ToString(),
							.carType = Options.Model.Manufacturer.TargetType.ToString(),
							.manuId = Options.Model.Manufacturer.ID,
							.manuIdSpecified = True,
							.modId = Options.Model.ID,
							.modIdSpecified = True
						}
						Dim r As Ixleza.ElvaLia.Data.TecDOC.Proxy.vehicleIdsByCriteriaResponse
						r = Client.SOAP.getVehicleIdsByCriteria(p)
						Dim c As New List(Of Integer?)
						If r.data IsNot Nothing Then
							For Each i In r.data
								' Keeps each carId once so no vehicle is requested twice;
								' List.Contains makes this a linear scan for every item.
								If Not c.Contains(i.carId) Then
									c.Add(i.carId)
								End If
							Next
						End If
						' Each group returned by NxDivide(25) becomes its own queued action. The
						' loop variable is fresh on every iteration, so each lambda captures its
						' own group rather than the last one. RunActions then executes the queued
						' loads, which add engines to this list.
						For Each i As List(Of Integer?) In c.NxDivide(25)
							AddAction(Sub() LoadEnginesInternal(i), "LoadEnginesInternal")
						Next
						RunActions()
					Case ElvaLia.Data.TecDOC.TecDocDataSource.OffLine
						Using cmd As New ElvaLia.SQLClient.SQLCommand(Client.SQLConnection)
							' The language number falls back to -1 when the ISO code has no match,
							' so every description join finds no row and the name columns come
							' back NULL. Key-table keys pass through
							' dbo.OrezPocatecniNulyAzNaPosledniNulu before being compared with
							' vehicle type fields. Only rows of this model with [delete]=0 are
							' returned, ordered by SortNr.
							cmd.CommandText = " DECLARE @IDLanguage int; SET @IDLanguage = isnull((SELECT SprachNr FROM [020_Language] with (nolock) WHERE isocode='" & Options.Language.ToString() & "'),-1)   SELECT t1.Bez As EngineName, t2.Bez As Vyrobce, t3.Bez As Model        ,t4.Bez As Palivo, t5.Bez As Princip, t6.Bez As BodyType, t7.Bez As Pohon        ,t8.Bez As BrakeSystem, vt.*  FROM [120_VehicleTypes] vt With (nolock)  LEFT JOIN [012_CountryAndLanguageDependentDescriptions] t1 With (nolock) On t1.LBezNr =vt.LbezNr And t1.SprachNr =@IDLanguage  LEFT JOIN [110_VehicleModelSeries] vms With (nolock) On vms.KModNr =vt.KModNr   LEFT JOIN [100_Manufacturer] man With (nolock) On vms.HerNr =man.HerNr   LEFT JOIN [012_CountryAndLanguageDependentDescriptions] t2 With (nolock) On t2.LBezNr =man.LBezNr And t2.SprachNr =@IDLanguage  LEFT JOIN [012_CountryAndLanguageDependentDescriptions] t3 With (nolock) On t3.LBezNr =vms.LBezNr And t3.SprachNr =@IDLanguage  LEFT JOIN [052_KeyTableEntries] kte1 With (nolock) On kte1.TabNr =182 And dbo.OrezPocatecniNulyAzNaPosledniNulu(kte1.[Key]) =vt.KrStoffArt   LEFT JOIN [030_LanguageDescriptions] t4 With (nolock) On t4.BezNr =kte1.BezNr And t4.SprachNr =@IDLanguage  LEFT JOIN [052_KeyTableEntries] kte2 With (nolock) On kte2.TabNr =097 And dbo.OrezPocatecniNulyAzNaPosledniNulu(kte2.[Key]) =vt.Kraftstoffaufbereitungsprinzip   LEFT JOIN [030_LanguageDescriptions] t5 With (nolock) On t5.BezNr =kte2.BezNr And t5.SprachNr =@IDLanguage  LEFT JOIN [052_KeyTableEntries] kte3 With (nolock) On kte3.TabNr =086 And dbo.OrezPocatecniNulyAzNaPosledniNulu(kte3.[Key]) =vt.AufbauArt   LEFT JOIN [030_LanguageDescriptions] t6 With (nolock) On t6.BezNr =kte3.BezNr And t6.SprachNr =@IDLanguage  LEFT JOIN [052_KeyTableEntries] kte4 With (nolock) On kte4.TabNr =082 And dbo.OrezPocatecniNulyAzNaPosledniNulu(kte4.[Key]) =vt.AntrArt   LEFT JOIN [030_LanguageDescriptions] t7 With (nolock) On t7.BezNr =kte4.BezNr And t7.SprachNr =@IDLanguage  LEFT JOIN [052_KeyTableEntries] kte5 With (nolock) On kte5.TabNr =084 And dbo.OrezPocatecniNulyAzNaPosledniNulu(kte5.[Key]) =vt.BremsSys   LEFT JOIN [030_LanguageDescriptions] t8 With (nolock) On t8.BezNr =kte5.BezNr And t8.SprachNr =@IDLanguage  WHERE vt.[delete]=0 And vt.KModNr=" & Options.Model.ID & " ORDER BY vt.SortNr "
							Do While cmd.Read
								' KTypNr serves as both the engine ID and EngineNumber; a row
								' without it gets -1 for both.
								Dim e As New Engine(Options.Model, cmd.ReadInt32("KTypNr", -1), cmd.ReadString("EngineName"))
								With e
									.EngineNumber = cmd.ReadInt32("KTypNr", -1)
									.Cylinder = cmd.ReadInt32("Zyl")
									.Valves = cmd.ReadInt32("VentileBrennraum")
									.ManufacturerName = cmd.ReadString("Vyrobce")
									.ModelName = cmd.ReadString("Model")
									.PowerKW = cmd.ReadInt32("KW")
									.PowerHP = cmd.ReadInt32("PS")
									.FuelType = cmd.ReadString("Palivo")
									.FuelTypeProcess = cmd.ReadString("Princip")
									.ManufacturedFrom = cmd.ReadInt32("BjVon")
									.ManufacturedTo = cmd.ReadInt32("BjBis")
									.ConstructionType = cmd.ReadString("BodyType")
									.ImpulsionType = cmd.ReadString("Pohon")
									.BreakeSystem = cmd.ReadString("BrakeSystem")
									.CapacityCcm = cmd.ReadInt32("ccmTech")
									.CapacityLiters = cmd.ReadInt32("Lit")
									' Offline engines take a "DR"-prefixed picture ID built from
									' KTypNr and an empty picture URL.
									.PictureID = "DR" & cmd.ReadString("KTypNr")
									.PictureURL = ""
								End With
								TryAdd(e.ID, e)
							Loop
							' Runs only after every row has been read, because the same command
							' object is reused for the follow-up queries. Each engine first gets
							' its motor codes, ordered by LfdNr and excluding rows with Exclude
							' set, then its KBA numbers, all appended to MotorCodes.
							For Each e In Values
								cmd.CommandText = " Select e.MCode  FROM [125_EngineNumberAllocationToVehicleTypes] ea With (nolock)  LEFT JOIN [155_Engines] e With (nolock) On ea.MotNr =e.MotNr  WHERE ea.Exclude =0 And ea.KTypNr=" & e.ID & " ORDER BY ea.LfdNr  "
								Do While cmd.Read
									e.MotorCodes.Add(cmd.ReadString("MCode"))
								Loop
								cmd.CommandText = " Select [KBANr]  FROM [121_KBATypeAllocation] With (nolock)  WHERE KTypNr=" & e.ID & " "
								Do While cmd.Read
									e.MotorCodes.Add(cmd.ReadString("KBANr"))
								Loop
							Next
						End Using
				End Select
			Catch ex As Exception
				Throw
			End Try
		End Sub
		''' <summary>
		''' Resolves a number plate to distinct car IDs online, then loads their details through the
		''' same grouped, queued actions as ProcessModel. The FR system uses the key-number-plates
		''' request with the country fixed to FR, a lower-cased language, Options.Target as the
		''' linking target and the client's end-customer credentials. Every other system uses the
		''' vehicleIdsByKeyNumberPlates3 request with the client's SOAP country.
		''' </summary>
		Private Sub ProcessNumberPlate(Options As ParamsByNumberPlate)
			Try
				Select Case Client.Source
					Case ElvaLia.Data.TecDOC.TecDocDataSource.OnLineCloud
						Dim CarIDs As New List(Of Integer?)
						Select Case Options.NumberPlateSystem
							Case VehicleNumperPlateSystem.FR
								Dim p As New Proxy.vehiclesByKeyNumberPlatesRequest
								Dim r As Proxy.vehiclesByKeyNumberPlatesResponse
								With p
									.provider = Client.SOAPProvider
									.lang = Options.Language.ToString.ToLower
									.country = ElvaLia.Culture.Countries.FR.ToString
									.keySystemNumber = Options.NumberPlate
									.keySystemType = Options.NumberPlateSystem
									.linkingTargetType = Options.Target.ToString
									.endCustomerUsername = Client.EndUserName
									.endCustomerPassword = Client.EndUserPwd
								End With
								r = Client.SOAP.getVehiclesByKeyNumberPlates(p)
								If r.data IsNot Nothing Then
									For Each i In r.data
										If Not CarIDs.Contains(i.carId) Then
											CarIDs.Add(i.carId)
										End If
									Next
								End If
							Case Else
								Dim p As New Proxy.vehicleIdsByKeyNumberPlates3Request
								Dim r As Proxy.vehicleIdsByKeyNumberPlates3Response
								With p
									.provider = Client.SOAPProvider
									.lang = Options.Language.ToString
									.countriesCarSelection = Client.SOAPCountry.ToString
									.articleCountry = Client.SOAPCountry.ToString
									.keySystemNumber = Options.NumberPlate
									.keySystemType = Options.NumberPlateSystem
								End With
								r = Client.SOAP.getVehicleIdsByKeyNumberPlates3(p)
								If r.data IsNot Nothing Then
									For Each i In r.data
										If Not CarIDs.Contains(i.carId) Then
											CarIDs.Add(i.carId)
										End If
									Next
								End If
						End Select
						For Each i As List(Of Integer?) In CarIDs.NxDivide(25)
							AddAction(Sub() LoadEnginesInternal(i), "LoadEnginesInternal")
						Next
						RunActions()
					Case ElvaLia.Data.TecDOC.TecDocDataSource.OffLine

				End Select
			Catch ex As Exception
				Throw
			End Try
		End Sub
		''' <summary>
		''' Finds the car IDs for one KType number and target type, then loads them through the same
		''' grouped, queued actions. Options.Target here reads the ParamsByKType property, which the
		''' constructor sets to the same value as the base one.
		''' </summary>
		Private Sub ProcessKType(Options As ParamsByKType)
			Try
				Select Case Client.Source
					Case ElvaLia.Data.TecDOC.TecDocDataSource.OnLineCloud
						Dim p As New Proxy.vehicleIdsByKTypeNumberRequest
						Dim r As Proxy.vehicleIdsByKTypeNumberResponse
						With p
							.provider = Client.SOAPProvider
							.lang = Options.Language.ToString
							.countriesCarSelection = Client.SOAPCountry.ToString
							.carType = Options.Target.ToString
							.typeNumber = Options.KType
						End With
						r = Client.SOAP.getVehicleIdsByKTypeNumber(p)
						Dim c As New List(Of Integer?)
						If r.data IsNot Nothing Then
							For Each i In r.data
								If Not c.Contains(i.carId) Then
									c.Add(i.carId)
								End If
							Next
						End If
						For Each i As List(Of Integer?) In c.NxDivide(25)
							AddAction(Sub() LoadEnginesInternal(i), "LoadEnginesInternal")
						Next
						RunActions()
					Case ElvaLia.Data.TecDOC.TecDocDataSource.OffLine

				End Select
			Catch ex As Exception
				Throw
			End Try
		End Sub
		''' <summary>
		''' Fetches full details for the given car IDs and adds one Engine for each returned vehicle
		''' that has vehicleDetails. One request object is reused for every call; only carIds
		''' changes per group, and its flags ask for axles, cabs, KBA data, motor codes and
		''' wheelbases. The target type for the rebuilt manufacturers comes from the list's Options.
		''' </summary>
		Private Sub LoadEnginesInternal(CarIDs As List(Of Integer?))
			Select Case Client.Source
				Case ElvaLia.Data.TecDOC.TecDocDataSource.OnLineCloud
					Dim p As New Proxy.vehicleByIds4Request
					With p
						.provider = Client.SOAPProvider
						.lang = Options.Language.ToString()
						.country = Client.SOAPCountry.ToString()
						.articleCountry = Client.SOAPCountry.ToString()
						.countriesCarSelection = Client.SOAPCountry.ToString()
						.countryGroupFlag = False
						.axles = True
						.cabs = True
						.kbaData = True
						.motorCodes = True
						.numberplateType = 0
						.protoTypes = False
						.registrationInfo = False
						.secondaryTypes = False
						.wheelbases = True
						' Groups the IDs again with NxDivide(25), so a group from a caller may be
						' sent as one or more getVehicleByIds4 calls.
						For Each c As List(Of Integer?) In CarIDs.NxDivide(25)
							.carIds = c.ToArray
							Dim r As Proxy.vehicleByIds4Response
							r = Client.SOAP.getVehicleByIds4(p)
							If r.data IsNot Nothing Then
								For Each i In r.data
									If i.vehicleDetails IsNot Nothing Then
										' A new Manufacturer and a new Model are created for every
										' vehicle, so engines of the same model do not share one
										' object.
										Dim Manufacturer As New ElvaLia.Catalogs.Vehicles.Manufacturer(Options.Target, i.vehicleDetails.manuId, i.vehicleDetails.manuName)
										Dim Model As New ElvaLia.Catalogs.Vehicles.Model(Manufacturer, i.vehicleDetails.modId, i.vehicleDetails.modelName, i.vehicleDetails.yearOfConstrFrom, i.vehicleDetails.yearOfConstrTo)
										Dim e As New Engine(Model, i.vehicleDetails.carId, i.vehicleDetails.typeName)
										With e
											.EngineNumber = i.vehicleDetails.typeNumber
											.Cylinder = i.vehicleDetails.cylinder
											.Valves = i.vehicleDetails.valves
											.ManufacturerName = i.vehicleDetails.manuName
											.ModelName = i.vehicleDetails.modelName
											' Only the lower bound of each power range is kept.
											.PowerKW = i.vehicleDetails.powerKwFrom
											.PowerHP = i.vehicleDetails.powerHpFrom
											.FuelType = i.vehicleDetails.fuelType
											.FuelTypeProcess = i.vehicleDetails.fuelTypeProcess
											.ManufacturedFrom = i.vehicleDetails.yearOfConstrFrom
											.ManufacturedTo = i.vehicleDetails.yearOfConstrTo
											.ConstructionType = i.vehicleDetails.constructionType
											.ImpulsionType = i.vehicleDetails.impulsionType
											.BreakeSystem = i.vehicleDetails.brakeSystem
											.CapacityCcm = i.vehicleDetails.cylinderCapacityCcm
											.CapacityLiters = i.vehicleDetails.cylinderCapacityLiter
											' Motor codes and KBA numbers both go into MotorCodes,
											' motor codes first, the same order the offline path
											' uses.
											If i.motorCodes IsNot Nothing Then
												For Each m In i.motorCodes
													.MotorCodes.Add(m.motorCode)
												Next
											End If
											If i.kbaNumbers IsNot Nothing Then
												For Each m In i.kbaNumbers
													.MotorCodes.Add(m.kbaNo)
												Next
											End If
											If i.axles IsNot Nothing Then
												For Each a In i.axles
												Next
											End If
											If i.cabs IsNot Nothing Then
												For Each n In i.cabs
													.Cabs.Add(n.cabName)
												Next
											End If

											If i.wheelBases IsNot Nothing Then
												For Each w In i.wheelBases
												Next
											End If

											.PictureID = i.vehicleDocId
											' The picture URL joins the documents address, the
											' provider, the document ID and a trailing "/0".
											.PictureURL = Client.SOAPDocumentsAddress & Client.SOAPProvider & "/" & i.vehicleDocId & "/0"
										End With
										TryAdd(e.ID, e)
									End If
								Next
							End If
						Next
					End With
				Case ElvaLia.Data.TecDOC.TecDocDataSource.OffLine
			End Select
		End Sub

#Region " Info "
		''' <summary>
		''' Parameters shared by every engine lookup: the base context and language plus the vehicle
		''' target type, which LoadEnginesInternal uses when it builds manufacturers.
		''' </summary>
		Public MustInherit Class Params

			Inherits ParamsBase

			Public Property Target As ElvaLia.Catalogs.TecDOC.TecDocTargetType

			Public Sub New(Context As String, Language As Culture.Languages, Target As ElvaLia.Catalogs.TecDOC.TecDocTargetType)
				MyBase.New(Context, Language)
				Me.Target = Target
			End Sub

		End Class

		Public NotInheritable Class ParamsByModel

			Inherits Params

			Public Property Model As ElvaLia.Catalogs.Vehicles.Model = Nothing

			Public Sub New(Context As String, Language As Culture.Languages, Model As ElvaLia.Catalogs.Vehicles.Model)
				' The target type is taken from the model's manufacturer, so a Nothing Model fails
				' here with a NullReferenceException.
				MyBase.New(Context, Language, Model.Manufacturer.TargetType)
				Me.Model = Model
			End Sub

		End Class

		Public NotInheritable Class ParamsByNumberPlate

			Inherits Params

			Public Property NumberPlate As String = ""
			''' <summary>
			''' Defaults to _none; ProcessNumberPlate sends it as keySystemType, and only FR selects
			''' the other request.
			''' </summary>
			Public Property NumberPlateSystem As VehicleNumperPlateSystem = VehicleNumperPlateSystem._none

			Public Sub New(Context As String, Language As ElvaLia.Culture.Languages, Target As ElvaLia.Catalogs.TecDOC.TecDocTargetType, NumberPlate As String, NumberPlateSystem As VehicleNumperPlateSystem)
				MyBase.New(Context, Language, Target)
				Me.NumberPlate = NumberPlate
				Me.NumberPlateSystem = NumberPlateSystem
			End Sub

		End Class

		Public NotInheritable Class ParamsByKType

			Inherits Params

			Public Property KType As Integer = -1
			''' <summary>
			''' Redeclares Target, hiding Params.Target for ParamsByKType references; the
			''' constructor sets both, so either view reads the same value unless one is changed
			''' later.
			''' </summary>
			Public Property Target As ElvaLia.Catalogs.TecDOC.TecDocTargetType

			Public Sub New(Context As String, Language As Culture.Languages, Target As ElvaLia.Catalogs.TecDOC.TecDocTargetType, KType As Integer)
				MyBase.New(Context, Language, Target)
				Me.KType = KType
				Me.Target = Target
			End Sub

		End Class


#End Region

	End Class

	''' <summary>
	''' Manufacturer list whose PostProcess override does nothing; all other behaviour is inherited
	''' from the generic base, typed with the Params below.
	''' </summary>
	Public Class ManufacturerList

		Inherits ElvaLia.Data.TecDOC.Vehicles.ManufacturerList(Of Params)

		Public Sub New(Options As Params)
			MyBase.New(Options)
		End Sub

		Public Overrides Sub PostProcess()

		End Sub

		''' <summary>
		''' Parameters for the manufacturer list: the base context and language plus the vehicle
		''' target type.
		''' </summary>
		Public Class Params

			Inherits ParamsBase

			Public Property Target As ElvaLia.Catalogs.TecDOC.TecDocTargetType

			Public Sub New(Context As String, Language As Culture.Languages, Target As ElvaLia.Catalogs.TecDOC.TecDocTargetType)
				MyBase.New(Context, Language)
				Me.Target = Target
			End Sub

		End Class

	End Class

End Namespace
