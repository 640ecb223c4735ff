Imports System.ComponentModel

Namespace Config.Global
''' <summary>
''' Marketplace login settings. The class and each of its properties carry ConfigurableByBranch.
''' </summary>
<ConfigurableByBranch>
Public Class Tyre24
    Inherits Configuration(Of Tyre24)

    ''' <summary>
    ''' Keys here come from named SettingsCodes members rather than literal numbers. A getter and
    ''' setter must still use the same member.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch>
    <DisplayName("URL API webové služby")>
    <Category("Obecné")>
    <Description("Adresa API webové služby ve tvaru https://url_adresa")>
    Public Property ServiceURL As String
		Get
			Return GetValueString(SettingsCodes.Tyre24_ServiceURL, "https://api-b2b.alzura.com/")
		End Get
		Set
			SetValueString(SettingsCodes.Tyre24_ServiceURL, Value)
		End Set
	End Property

    <Browsable(True)>
    <ConfigurableByBranch>
    <DisplayName("API Uživatel")>
    <Category("Obecné")>
    <Description("Uživatel pro přihlášení k API službě Tyre24")>
    Public Property APIUsername As String
        Get
            ' Username and password both fall back to an empty string, so unset credentials come
            ' back as strings rather than Nothing.
            Return GetValueString(SettingsCodes.Tyre24_Username, "")
        End Get
        Set
            SetValueString(SettingsCodes.Tyre24_Username, Value)
        End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch>
    <DisplayName("API Heslo")>
    <Category("Obecné")>
    <Description("Heslo pro přihlášení k API službě Tyre24")>
    Public Property APIPassword As String
        Get
            ' The password is read and written through the same string calls as the other
            ' settings, and this property does not transform the value.
            Return GetValueString(SettingsCodes.Tyre24_Password, "")
        End Get
        Set
            SetValueString(SettingsCodes.Tyre24_Password, Value)
        End Set
    End Property

    <Browsable(True)>
    <ConfigurableByBranch>
    <DisplayName("Kód země")>
    <Category("Obecné")>
    <Description("Kód země pro volání služby Tyre24 (at, de, pl, fr..)")>
    Public Property CountryCode As String
        Get
            ' Defaults to "at". Per the Description, it is a lowercase country code such as de, pl
            ' or fr.
            Return GetValueString(SettingsCodes.Tyre24_CountryCode, "at")
        End Get
        Set
            ' Value is stored as given, and the lowercase form shown in the Description is not
            ' enforced by this setter.
            SetValueString(SettingsCodes.Tyre24_CountryCode, Value)
        End Set
    End Property


End Class
End Namespace
