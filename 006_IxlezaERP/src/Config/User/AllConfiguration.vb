' Gathers a user's configuration sections under one root object for a property grid. Each
' read-only property returns the section produced by ConfigurationUser(Of T).Inherit, called with
' this instance, and appears in its own category. Nothing is cached here, so every read of a
' property calls Inherit again.
Imports System.ComponentModel

Namespace Config.User
	Public Class AllConfiguration
		Inherits ConfigurationUser(Of AllConfiguration)

		<Browsable(True)>
		<DisplayName("Kontaktní centrum")>
		<Category("Kontaktní centrum")>
		<Description("")>
		<CustomConverter(CustomConverters.ExpandableClassConverter)>
		Public ReadOnly Property ContactCenter As ContactCenter
			Get
				Return ConfigurationUser(Of ContactCenter).Inherit(Me)
			End Get
		End Property


		<Browsable(True)>
		<DisplayName("UI (výkon)")>
		<Category("Uživatelské rozhraní")>
		<Description("")>
		<CustomConverter(CustomConverters.ExpandableClassConverter)>
		Public ReadOnly Property UserInterface As UI
			Get
				Return ConfigurationUser(Of UI).Inherit(Me)
			End Get
		End Property

		<Browsable(True)>
		<DisplayName("Katalogy (TecDOC)")>
		<Category("Katalogy")>
		<Description("")>
		<CustomConverter(CustomConverters.ExpandableClassConverter)>
		Public ReadOnly Property TecDOC As Catalogues.TecDOC
			Get
				Return ConfigurationUser(Of Catalogues.TecDOC).Inherit(Me)
			End Get
		End Property

    <Browsable(True)>
    <DisplayName("Úkoly")>
    <Category("Řízení projektů")>
    <Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Project As Project
      Get
        Return ConfigurationUser(Of Project).Inherit(Me)
      End Get
    End Property

  End Class
End Namespace
