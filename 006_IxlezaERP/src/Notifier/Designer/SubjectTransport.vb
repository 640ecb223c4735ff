' Loads the placeholder constants for a transport subject. FillConstantsBySubjectIDs reads one
' transport group row and stores its ID and name. It then uses the row's pickup type to pick one
' private loader, which reads the chosen pickup place from its own branch table. Each loader runs
' a single-row query keyed by an integer ID, returns early for IDs of zero or less, and writes
' trimmed column values through SetConstantText under its own MarkerIDs entries. Database errors
' are logged and swallowed, so a failed lookup keeps the constants already set and skips the rest.
Imports Ixleza.ElvaLia

Namespace Notifier.Designer

	Public Class SubjectTransport
		Inherits SubjectBase

		''' <summary>
		''' The parameterless form only registers the subject type and the marker enum with the
		''' base; it loads no constants.
		''' </summary>
		Public Sub New()
			MyBase.New(SubjectTypes.Transport, GetType(MarkerIDsForTransport))
		End Sub

		''' <summary>
		''' After the base constructor sets the subject type and marker enum, both IDs go to the
		''' base ReInit together with Nothing as its third argument.
		''' </summary>
		Public Sub New(ByVal TransportID As Integer, ByVal PickupPlaceID As Integer)
			MyBase.New(SubjectTypes.Transport, GetType(MarkerIDsForTransport))
			ReInit(TransportID, PickupPlaceID, Nothing)
		End Sub

		''' <summary>
		''' Has an empty body, so calling it has no effect for this subject.
		''' </summary>
		Public Overrides Sub LoadConstructElements()

		End Sub

		''' <summary>
		''' SubjectID selects the transport group row, and SubSubjectID is the pickup place ID
		''' passed to whichever branch loader the group's pickup type selects. An ID of zero or less
		''' returns before any query, and a missing row sets nothing at all.
		''' </summary>
		Public Overrides Sub FillConstantsBySubjectIDs(ByVal SubjectID As Integer, ByVal SubSubjectID As Integer)
			If SubjectID <= 0 Then Exit Sub

			Try
				Using SQLCommand As New ElvaLia.SQLClient.SQLCommand
					SQLCommand.CommandText = "
	SELECT		DOPRAVA_CIS_SkupinyDoprav.ID					TransportID, 
				DOPRAVA_CIS_SkupinyDoprav.NazevDopravy			TransportName, 
				DOPRAVA_CIS_SkupinyDoprav.PickupTypeID			PickupTypeID 
	FROM		DOPRAVA_CIS_SkupinyDoprav			with (nolock) 
	WHERE		DOPRAVA_CIS_SkupinyDoprav.ID = " & SubjectID & " 
	 "
					' Read is called once, so at most one row is used.
					If SQLCommand.Read Then
						' With the "-1" fallback, a NULL ID is stored as -1 after
						' ToString.ToInt32.
						Me.SetConstantText(MarkerIDs.TransportID, SQLCommand.Reader("TransportID", "-1").ToString.ToInt32)
						Me.SetConstantText(MarkerIDs.TransportName, SQLCommand.Reader("TransportName").ToString.Trim)

						' The pickup type is converted to an integer, with -1 as the fallback, and
						' cast to TransportMethodItem.Types. Standard, and any value without a
						' Case such as -1 for a NULL type, loads no pickup place constants, so
						' only the group ID and name get set. Example: PickupTypeID equal to
						' Types.DPD with SubSubjectID 57 calls FillConstantsByDPD(57).
						Select Case CType(SQLCommand.Reader("PickupTypeID", -1).ToString.ToInt32, Entities.TransportMethodItem.Types)
							Case Entities.TransportMethodItem.Types.Standard

							Case Entities.TransportMethodItem.Types.Zasilkovna
								Me.FillConstantsByZasilkovna(SubSubjectID)
							Case Entities.TransportMethodItem.Types.PersonalPick
								Me.FillConstantsBySystemBranch(SubSubjectID)
							Case Entities.TransportMethodItem.Types.Balikovna
								Me.FillConstantsByBalikovna(SubSubjectID)
							Case Entities.TransportMethodItem.Types.DPD
								Me.FillConstantsByDPD(SubSubjectID)
							Case Entities.TransportMethodItem.Types.PPL
								Me.FillConstantsByPPL(SubSubjectID)
							Case Entities.TransportMethodItem.Types.InPost
								Me.FillConstantsByInPost(SubSubjectID)

						End Select

					End If
				End Using
			Catch ex As Exception
				' Logging replaces rethrowing, so the caller gets no sign of failure, and
				' constants set before the exception stay in place.
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

		''' <summary>
		''' Reads the branch row chosen as the pickup place. Unlike the other loaders, it stores a
		''' URL and sets no opening-hours constant.
		''' </summary>
		Private Sub FillConstantsByZasilkovna(ByVal ZasilkovnaID As Integer)
			If ZasilkovnaID <= 0 Then Exit Sub

			Try
				Using SQLCommand As New ElvaLia.SQLClient.SQLCommand
					SQLCommand.CommandText = "
	SELECT		DOPRAVA_CIS_Zasilkovna_Branches.ID					ID, 
				DOPRAVA_CIS_Zasilkovna_Branches.Name				Name, 
				DOPRAVA_CIS_Zasilkovna_Branches.Street				Street, 
				DOPRAVA_CIS_Zasilkovna_Branches.City				City, 
				DOPRAVA_CIS_Zasilkovna_Branches.URL					URL 
	FROM		DOPRAVA_CIS_Zasilkovna_Branches					with (nolock) 
	WHERE		DOPRAVA_CIS_Zasilkovna_Branches.ID = " & ZasilkovnaID & " 
	 "
					If SQLCommand.Read Then
						' Missing text columns fall back to an empty string and are then trimmed,
						' so stored leading and trailing spaces never reach the constants.
						Me.SetConstantText(MarkerIDs.TransportZasilkovnaID, SQLCommand.Reader("ID", "-1").ToString.ToInt32)
						Me.SetConstantText(MarkerIDs.TransportZasilkovnaName, SQLCommand.Reader("Name", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportZasilkovnaStreet, SQLCommand.Reader("Street", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportZasilkovnaCity, SQLCommand.Reader("City", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportZasilkovnaURL, SQLCommand.Reader("URL", "").ToString.Trim)
					End If
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

		''' <summary>
		''' Reads the address and contact columns of one PROVOZOVNY_CIS_Strediska row. The columns
		''' are aliased to the same names the other loaders use, so the marker assignments follow
		''' the same pattern.
		''' </summary>
		Private Sub FillConstantsBySystemBranch(ByVal SystemBranchID As Integer)
			If SystemBranchID <= 0 Then Exit Sub

			Try
				Using SQLCommand As New ElvaLia.SQLClient.SQLCommand
					SQLCommand.CommandText = "
	SELECT		PROVOZOVNY_CIS_Strediska.ID						ID, 
				PROVOZOVNY_CIS_Strediska.ADR_Nazev				Name, 
				PROVOZOVNY_CIS_Strediska.ADR_Ulice				Street, 
				PROVOZOVNY_CIS_Strediska.ADR_Mesto				City, 
				PROVOZOVNY_CIS_Strediska.ADR_PSC				ZipCode, 
				PROVOZOVNY_CIS_Strediska.ADR_Stat				Country, 
				PROVOZOVNY_CIS_Strediska.ADR_Telefon			PhoneNumber, 
				PROVOZOVNY_CIS_Strediska.ADR_Email				Email, 
				PROVOZOVNY_CIS_Strediska.ADR_Www				URL 
	FROM		PROVOZOVNY_CIS_Strediska					with (nolock) 
	WHERE		PROVOZOVNY_CIS_Strediska.ID = " & SystemBranchID & " 
	 "
					If SQLCommand.Read Then
						Me.SetConstantText(MarkerIDs.TransportSystemBranchID, SQLCommand.Reader("ID", "-1").ToString.ToInt32)
						Me.SetConstantText(MarkerIDs.TransportSystemBranchName, SQLCommand.Reader("Name", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportSystemBranchStreet, SQLCommand.Reader("Street", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportSystemBranchCity, SQLCommand.Reader("City", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportSystemBranchZipCode, SQLCommand.Reader("ZipCode", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportSystemBranchCountry, SQLCommand.Reader("Country", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportSystemBranchPhoneNumber, SQLCommand.Reader("PhoneNumber", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportSystemBranchEmail, SQLCommand.Reader("Email", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportSystemBranchURL, SQLCommand.Reader("URL", "").ToString.Trim)
						' Opening hours are not part of this query, so whenever a row is found
						' this constant is set to an empty string.
						Me.SetConstantText(MarkerIDs.TransportSystemBranchOpeningHours, "")
					End If
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

		''' <summary>
		''' Follows the same single-row pattern for the Balikovna branch table, which supplies no
		''' phone, email or URL.
		''' </summary>
		Private Sub FillConstantsByBalikovna(ByVal BalikovnaID As Integer)
			If BalikovnaID <= 0 Then Exit Sub

			Try
				Using SQLCommand As New ElvaLia.SQLClient.SQLCommand
					SQLCommand.CommandText = "
	SELECT		DOPRAVA_CIS_Balikovna_Branches.ID					ID, 
				DOPRAVA_CIS_Balikovna_Branches.Name					Name, 
				DOPRAVA_CIS_Balikovna_Branches.Street				Street, 
				DOPRAVA_CIS_Balikovna_Branches.City					City, 
				DOPRAVA_CIS_Balikovna_Branches.ZIPCode				ZipCode 
	FROM		DOPRAVA_CIS_Balikovna_Branches					with (nolock) 
	WHERE		DOPRAVA_CIS_Balikovna_Branches.ID = " & BalikovnaID & " 
	 "
					If SQLCommand.Read Then
						Me.SetConstantText(MarkerIDs.TransportBalikovnaID, SQLCommand.Reader("ID", "-1").ToString.ToInt32)
						Me.SetConstantText(MarkerIDs.TransportBalikovnaName, SQLCommand.Reader("Name", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportBalikovnaStreet, SQLCommand.Reader("Street", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportBalikovnaCity, SQLCommand.Reader("City", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportBalikovnaZipCode, SQLCommand.Reader("ZipCode", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportBalikovnaOpeningHours, "")
					End If
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

		''' <summary>
		''' Reads one DPD branch, with the street assembled in SQL from Street and StreetNo.
		''' </summary>
		Private Sub FillConstantsByDPD(ByVal DPDID As Integer)
			If DPDID <= 0 Then Exit Sub

			Try
				Using SQLCommand As New ElvaLia.SQLClient.SQLCommand
					SQLCommand.CommandText = "
	SELECT		DOPRAVA_CIS_DPD_Branches.ID														ID, 
				DOPRAVA_CIS_DPD_Branches.Name													Name, 
				DOPRAVA_CIS_DPD_Branches.Street + ' ' +  DOPRAVA_CIS_DPD_Branches.StreetNo		Street, 
				DOPRAVA_CIS_DPD_Branches.City													City, 
				DOPRAVA_CIS_DPD_Branches.ZIPCode												ZipCode, 
				DOPRAVA_CIS_DPD_Branches.Phone													PhoneNumber, 
				DOPRAVA_CIS_DPD_Branches.Email													Email 
	FROM		DOPRAVA_CIS_DPD_Branches					with (nolock) 
	WHERE		DOPRAVA_CIS_DPD_Branches.ID = " & DPDID & " 
	 "
					If SQLCommand.Read Then
						Me.SetConstantText(MarkerIDs.TransportDPDID, SQLCommand.Reader("ID", "-1").ToString.ToInt32)
						Me.SetConstantText(MarkerIDs.TransportDPDName, SQLCommand.Reader("Name", "").ToString.Trim)
						' Under SQL Server's default null handling, Street + ' ' + StreetNo is
						' NULL when either part is NULL, so the stored street then becomes the
						' empty fallback. The InPost loader joins the parts in VB instead.
						Me.SetConstantText(MarkerIDs.TransportDPDStreet, SQLCommand.Reader("Street", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportDPDCity, SQLCommand.Reader("City", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportDPDZipCode, SQLCommand.Reader("ZipCode", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportDPDPhoneNumber, SQLCommand.Reader("PhoneNumber", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportDPDEmail, SQLCommand.Reader("Email", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportDPDOpeningHours, "")
					End If
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

		''' <summary>
		''' Reads one InPost branch, with BranchCode aliased to Name. This is the only loader whose
		''' opening-hours constant comes from a database column.
		''' </summary>
		Private Sub FillConstantsByInPost(ByVal InPostID As Integer)
			If InPostID <= 0 Then Exit Sub

			Try
				Using SQLCommand As New ElvaLia.SQLClient.SQLCommand
					SQLCommand.CommandText = "
	SELECT		DOPRAVA_CIS_InPost_Branches.ID							ID, 
				DOPRAVA_CIS_InPost_Branches.BranchCode					Name, 
				DOPRAVA_CIS_InPost_Branches.Street						Street, 
				DOPRAVA_CIS_InPost_Branches.StreetNo					StreetNo, 
				DOPRAVA_CIS_InPost_Branches.City						City, 
				DOPRAVA_CIS_InPost_Branches.ZIPCode						ZipCode, 
				DOPRAVA_CIS_InPost_Branches.OpeningHours				OpeningHours 
	FROM		DOPRAVA_CIS_InPost_Branches					with (nolock) 
	WHERE		DOPRAVA_CIS_InPost_Branches.ID = " & InPostID & " 
	 "
					If SQLCommand.Read Then
						' The fallback here is the integer -1 rather than the string "-1"; both
						' end as -1 after ToString.ToInt32.
						Me.SetConstantText(MarkerIDs.TransportInPostID, SQLCommand.Reader("ID", -1).ToString.ToInt32)
						Me.SetConstantText(MarkerIDs.TransportInPostName, SQLCommand.Reader("Name", "").ToString.Trim)
						' Street and number are trimmed separately and joined with one space, so a
						' missing number leaves a trailing space: Street "Main" with StreetNo NULL
						' gives "Main ".
						Me.SetConstantText(MarkerIDs.TransportInPostStreet, SQLCommand.Reader("Street", "").ToString.Trim & " " & SQLCommand.Reader("StreetNo", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportInPostCity, SQLCommand.Reader("City", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportInPostZipCode, SQLCommand.Reader("ZipCode", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportInPostOpeningHours, SQLCommand.Reader("OpeningHours", "").ToString.Trim)
					End If
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

		''' <summary>
		''' Reads one PPL branch row by PPLID and writes its ID, name, street, city and ZIP code;
		''' the opening-hours constant is set empty.
		''' </summary>
		Private Sub FillConstantsByPPL(ByVal PPLID As Integer)
			If PPLID <= 0 Then Exit Sub

			Try
				Using SQLCommand As New ElvaLia.SQLClient.SQLCommand
					SQLCommand.CommandText = "
	SELECT		DOPRAVA_CIS_PPL_Branches.ID							ID, 
				DOPRAVA_CIS_PPL_Branches.Name						Name, 
				DOPRAVA_CIS_PPL_Branches.Street						Street, 
				DOPRAVA_CIS_PPL_Branches.City						City, 
				DOPRAVA_CIS_PPL_Branches.ZIPCode					ZipCode, 
				DOPRAVA_CIS_PPL_Branches.OpenTime					OpeningTime 
	FROM		DOPRAVA_CIS_PPL_Branches					with (nolock) 
	WHERE		DOPRAVA_CIS_PPL_Branches.ID = " & PPLID & " 
	 "
					If SQLCommand.Read Then
						Me.SetConstantText(MarkerIDs.TransportPPLID, SQLCommand.Reader("ID", -1).ToString.ToInt32)
						Me.SetConstantText(MarkerIDs.TransportPPLName, SQLCommand.Reader("Name", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportPPLStreet, SQLCommand.Reader("Street", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportPPLCity, SQLCommand.Reader("City", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportPPLZipCode, SQLCommand.Reader("ZipCode", "").ToString.Trim)
						Me.SetConstantText(MarkerIDs.TransportPPLOpeningHours, "")
					End If
				End Using
			Catch ex As Exception
				Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub


		''' <summary>
		''' Returns the text unchanged, so this subject adds nothing at completion.
		''' </summary>
		Public Overrides Function CompleteTextConstructElements(ByVal Text As String) As String

			Return Text

		End Function

	End Class

End Namespace
