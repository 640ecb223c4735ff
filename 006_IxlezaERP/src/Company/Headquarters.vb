' Loads the company's headquarters record from GLOBAL_SidloFirmy into an Address subclass. The
' record adds name, tax and VAT IDs, a VAT-payer flag and a court registration string. Load reads
' only the row with ID=1. The shared IDCountry property reads and writes the country column
' directly. CountryInfo resolves that ID through CountryList on each access, so every access
' queries the database again.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Address
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Config.[Global].Localization

Namespace Company
	Public Class Headquarters
		Inherits Ixleza.ERP.Company.Address

		Public Property CompanyName As String = ""
		Public Property CompanyTaxID As String = ""
		Public Property CompanyVatID As String = ""
		Public Property CompanyVatID2 As String = ""
		Public Property VATPayer As Boolean = False
		Public Property CourtRegistration As String = ""

		Public Shared Function Load() As Headquarters

			Dim out As New Headquarters

			' Exceptions are logged, not rethrown. The caller then gets whatever fields were
			' filled before the failure, and IsValid is left unset by this method.
			Try
				Using shcCommand As New SQLCommand
					shcCommand.CommandText = "SELECT * FROM GLOBAL_SidloFirmy with (nolock) WHERE ID=1 "
					If shcCommand.Read Then
						With out
							.CompanyName = shcCommand.Reader("ADR_Nazev").ToString.Trim
							.CompanyTaxID = shcCommand.Reader("ICO").ToString.Trim
							.CompanyVatID = shcCommand.Reader("DIC").ToString.Trim
							.CompanyVatID2 = shcCommand.Reader("ICDPH").ToString.Trim
							.VATPayer = shcCommand.ReadBoolean("PlatceDPH", False)
							' The four register parts are joined with " | " even when they are
							' empty. For example, "A", "", "", "" gives "A |  |  | ".
							.CourtRegistration = $"{shcCommand.Reader("SpisovaZnacka1").ToString.Trim} | {shcCommand.Reader("SpisovaZnacka2").ToString.Trim} | {shcCommand.Reader("SpisovaZnacka3").ToString.Trim} | {shcCommand.Reader("SpisovaZnacka4").ToString.Trim}"
							.Street = shcCommand.Reader("ADR_Ulice").ToString.Trim
							.City = shcCommand.Reader("ADR_Mesto").ToString.Trim
							.PostalCode = shcCommand.Reader("ADR_PSC").ToString.Trim
							.District = shcCommand.Reader("ADR_Okres").ToString.Trim
							.Region = shcCommand.Reader("ADR_Kraj").ToString.Trim
							.Country = shcCommand.ReadEnum(Of Ixleza.ElvaLia.Culture.Countries)("ADR_IDStat")
							.Phone = shcCommand.Reader("ADR_Telefon").ToString.Trim
							.Mobil = shcCommand.Reader("ADR_Mobil").ToString.Trim
							.Email = shcCommand.Reader("ADR_Email").ToString.Trim
							.Web = shcCommand.Reader("ADR_Www").ToString.Trim
							' The default language comes from the configuration, not from the
							' database row.
							.DefaultLanguage = Configuration(Of CountryOptions).O().DefaultLanguage
							.IsValid = True
						End With
					Else
						' When no row has ID=1, every field keeps its initial value and IsValid is
						' False.
						out.IsValid = False
					End If
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try

			Return out

		End Function

		Public Shared ReadOnly Property CountryInfo As Ixleza.ElvaLia.Culture.CountryInfo
			Get
				Return Ixleza.ERP.Culture.CountryList.GetInfo(IDCountry)
			End Get
		End Property

		Public Shared Property IDCountry As Integer
			Get
				' There is no WHERE clause, so the value comes from the first row returned. -1 is
				' the fallback passed to ScalarInt32.
				Using shc As New SQLCommand("SELECT ADR_IDStat  FROM GLOBAL_SidloFirmy with (nolock) ")
					Return shc.ScalarInt32(-1)
				End Using
			End Get
			Set(value As Integer)
				Try
					' With no WHERE clause, every row in the table gets the new value. Failures
					' are logged and then passed on to the caller.
					Using shc As New SQLCommand("UPDATE GLOBAL_SidloFirmy SET ADR_IDStat=" & value)
						shc.ExecuteNonQuery()
					End Using
				Catch ex As Exception
					Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
					Throw
				End Try
			End Set
		End Property

		Public Sub New()

		End Sub

	End Class

End Namespace
