Namespace Config
	''' <summary>
	''' Per-user settings, the counterpart of Configuration(Of T) over ConfigurationRepositoryUser:
	''' O() gives the settings of the signed-in user (Session.Info.User), O(IDUser) those of a given
	''' user, Inherit(Owner) a nested section in the owner's user and edit mode.
	''' </summary>
	Public MustInherit Class ConfigurationUser(Of T As New)
		Inherits Ixleza.ERP.Config.ConfigurationRepositoryUser

		Public Shared Function O() As T
			Dim IDUser As Integer = -1
			If Session.Info.User IsNot Nothing Then IDUser = Session.Info.User.ID
			Return O(IDUser)
		End Function

		Public Shared Function O(IDUser As Integer) As T
			Dim Cfg As Object = New T
			CType(Cfg, Ixleza.ERP.Config.ConfigurationRepositoryUser).IDUser = IDUser
			Return Cfg
		End Function

		Public Shared Function Inherit(Owner As Ixleza.ERP.Config.ConfigurationRepositoryUser) As T
			Dim Cfg As Object = New T
			If Not Owner Is Nothing Then
				CType(Cfg, Ixleza.ERP.Config.ConfigurationRepositoryUser).IDUser = Owner.IDUser
				CType(Cfg, Ixleza.ERP.Config.ConfigurationRepositoryUser).EditMode = Owner.EditMode
			Else
				Return O()
			End If
			Return Cfg
		End Function

	End Class
End Namespace
