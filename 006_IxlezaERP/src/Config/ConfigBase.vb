' Declares attributes that mark configuration properties as branch-configurable or internal, or
' tie them to a custom editor or converter. A generic Configuration base creates settings objects
' bound to a branch and edit mode. After a configuration is saved, it resets three e-shop
' configuration caches and restarts the e-shop configurations. T is constrained only by New, so
' every factory casts the new instance through Object to ConfigurationRepository. That cast throws
' at runtime if T does not derive from ConfigurationRepository.
Imports Ixleza.ERP.Config.Global

Namespace Config
	<AttributeUsage(AttributeTargets.Class Or AttributeTargets.Property)>
	Public Class ConfigurableByBranch
		Inherits System.Attribute
	End Class

	<AttributeUsage(AttributeTargets.Property)>
	Public Class InternalProperty
		Inherits System.Attribute
	End Class

	<AttributeUsage(AttributeTargets.Property)>
	Public Class CustomEditor
		Inherits System.Attribute

		Public ReadOnly Property Editor As CustomEditors
		Public Sub New(Editor As CustomEditors)
			Me.Editor = Editor
		End Sub
	End Class

	<AttributeUsage(AttributeTargets.Property)>
	Public Class CustomConverter
		Inherits System.Attribute

		Public ReadOnly Property Converter As CustomConverters

		Public Sub New(Converter As CustomConverters)
			Me.Converter = Converter
		End Sub
	End Class

	Public MustInherit Class Configuration(Of T As New)
		Inherits Ixleza.ERP.Config.ConfigurationRepository

		''' <summary>
		''' The cached configurations are reset before the restart, so the restart does not reuse
		''' stale settings.
		''' </summary>
		Private Sub Configuration_ConfigurationSaved() Handles MyBase.ConfigurationSaved
			Ixleza.ERP.Config.Global.ConfigurationUtils.ResetConfigurationCache(ConfigurationUtils.ConfigurationID.EshopV8)
			Ixleza.ERP.Config.Global.ConfigurationUtils.ResetConfigurationCache(ConfigurationUtils.ConfigurationID.EshopV9B2B)
			Ixleza.ERP.Config.Global.ConfigurationUtils.ResetConfigurationCache(ConfigurationUtils.ConfigurationID.EshopV9B2C)

			Ixleza.ERP.Config.Global.Internet.Utils.RestartEshopConfigurations()
		End Sub

		''' <summary>
		''' Branch -1 selects the configuration that is not tied to a branch.
		''' </summary>
		Public Shared Function O() As T
			Dim Cfg As Object = New T
			CType(Cfg, Ixleza.ERP.Config.ConfigurationRepository).IDBranch = -1
			Return Cfg
		End Function

		Public Shared Function O(IDBranch As Integer) As T
			Dim Cfg As Object = New T
			CType(Cfg, Ixleza.ERP.Config.ConfigurationRepository).IDBranch = IDBranch
			Return Cfg
		End Function

		''' <summary>
		''' The copy shares the owner's branch and edit mode; with no owner it falls back to branch
		''' -1 with EditMode set to True.
		''' </summary>
		Public Shared Function Inherit(Owner As Ixleza.ERP.Config.ConfigurationRepository) As T
			Dim Cfg As Object = New T
			If Not Owner Is Nothing Then
				CType(Cfg, Ixleza.ERP.Config.ConfigurationRepository).IDBranch = Owner.IDBranch
				CType(Cfg, Ixleza.ERP.Config.ConfigurationRepository).EditMode = Owner.EditMode
			Else
				CType(Cfg, Ixleza.ERP.Config.ConfigurationRepository).IDBranch = -1
				CType(Cfg, Ixleza.ERP.Config.ConfigurationRepository).EditMode = True
			End If
			Return Cfg
		End Function

	End Class
End Namespace
