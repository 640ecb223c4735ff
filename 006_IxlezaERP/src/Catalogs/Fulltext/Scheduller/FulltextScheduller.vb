' Schedules maintenance of the full-text catalog index. ProcessIndex is a scheduler task whose
' settings are held in ProcessIndexConfiguration. When asked for a process, it reads the chosen
' TrackingMode and returns a new Index built either for a full rebuild or for change tracking. The
' configuration also shows read-only counters taken straight from the Index type, next to the
' settings.
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Processing.Scheduller
Imports System.ComponentModel

Namespace Catalogs.Fulltext.Scheduller
	Public Class ProcessIndexConfiguration
	Inherits TaskInfoConfiguration

		''' <summary>
		''' The defaults make a fresh configuration rebuild the whole index with no pause between
		''' records.
		''' </summary>
		Sub New()
			TrackingMode = Index.TrackingModes.FullRebuild
			TrackingSleepTime = 0
		End Sub

		<Category("Nastavení")>
		<Description("Aktualizace provedených změn")>
		<DisplayName("TrackingMode")>
		<[ReadOnly](False)>
		Property TrackingMode As Index.TrackingModes
		<Category("Nastavení")>
		<Description("Pauza mezi aktualizací jednotlivých záznamů")>
		<DisplayName("TrackingSleepTime")>
		<[ReadOnly](False)>
		Property TrackingSleepTime As Integer

		''' <summary>
		''' Informational values are read from Index on every get, so they show the current counts
		''' rather than a stored copy.
		''' </summary>
		<Category("Informace")>
		ReadOnly Property CatalogRecords As Integer
			Get
				CatalogRecords = Ixleza.ERP.Catalogs.Fulltext.Index.CatalogRecords
			End Get
		End Property

		<Category("Informace")>
		ReadOnly Property IndexRecords As Integer
			Get
				IndexRecords = Ixleza.ERP.Catalogs.Fulltext.Index.IndexRecords
			End Get
		End Property

		<Category("Informace")>
		ReadOnly Property TrackedChangedRecords As Integer
			Get
				TrackedChangedRecords = Ixleza.ERP.Catalogs.Fulltext.Index.TrackedChanges
			End Get
		End Property

	End Class

	Public Class ProcessIndex
	Inherits Ixleza.ERP.Processing.Scheduller.TaskHost

		Sub New()
			MyBase.New(1120093, "Údržba full-textového indexu", "Katalogy")
		End Sub


		Public Overloads Overrides ReadOnly Property Config As TaskInfoConfiguration
			Get
				Return GetConfig(Of ProcessIndexConfiguration)()
			End Get
		End Property


		Public Overloads Overrides ReadOnly Property LicenceLevel As LicenceLevels
			Get
				Return LicenceLevels._independent
			End Get
		End Property


		Protected Overloads Overrides Function GetProcess() As Ixleza.ERP.Processing.ProcessAsyncEx
			' The base Config is typed as TaskInfoConfiguration, so it is converted back to the
			' concrete settings type that GetConfig returned.
			Dim _config As ProcessIndexConfiguration = Config

			Select Case _config.TrackingMode

				Case Index.TrackingModes.FullRebuild
					Dim _index As New Ixleza.ERP.Catalogs.Fulltext.Index(Index.TrackingModes.FullRebuild)
					AppendLog("FULL TEXT Engine maintenance full rebuild started")
					Return _index

				Case Index.TrackingModes.TrackChanges
					Dim _index As New Ixleza.ERP.Catalogs.Fulltext.Index(Index.TrackingModes.TrackChanges)
					AppendLog("FULL TEXT Engine maintenance change tracking started")
					' The change count is logged at the moment the tracking process is handed out.
					AppendLog("Records : " & Index.TrackedChanges)
					Return _index


			End Select


			' Any TrackingMode other than the two handled cases yields no process.
			Return Nothing
		End Function

	End Class
End Namespace
