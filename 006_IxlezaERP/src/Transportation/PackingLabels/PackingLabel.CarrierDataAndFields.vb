' Static data-access helpers for packing labels. They read carrier settings from
' DOPRAVA_CIS_SeznamDoprav, read and write per-label columns in DOPRAVA_NakladoveListy, and map
' country names to codes through a_Ciselnik. Each member creates, runs and disposes its own
' SQLCommand, so calls share no state and can come in any order. Integer IDs are concatenated into
' the SQL text, while text values are passed as NVarChar parameters. No member rethrows: failures
' become a fallback value such as an empty string or -1, and are logged everywhere except
' GetCountryCode.
Imports Ixleza.ElvaLia

Namespace Transportation.PackingLabels

	Partial Public Class PackingLabel : Inherits UIBase(Of IPackingLabel)

		''' <summary>
		''' Looks up the carrier row by its numeric ID and returns its Kod_Dopravy_Text. Because
		''' IDDoprava is an Integer, concatenating it can only add digits and a minus sign to the
		''' SQL. On a database error it logs and returns an empty string.
		''' </summary>
		Public Shared Function GetRouten_KodDopravyText(ByVal IDDoprava As Integer) As String
			Using oCMD As New SQLClient.SQLCommand
				Try
					oCMD.CommandText = "SELECT Kod_Dopravy_Text FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
					Return oCMD.ScalarString
				Catch ex As Exception
					ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Return ""
				End Try
			End Using
		End Function

		''' <summary>
		''' Returns a Verze value from DOPRAVA_Routen_Verze through ScalarString, which takes the
		''' first row the server returns. On error it logs and returns an empty string.
		''' </summary>
		Public Shared Function GetRouten_Verze(ByVal IDDoprava As Integer) As String
			Using oCMD As New SQLClient.SQLCommand
				Try
					oCMD.CommandText = "SELECT Verze FROM DOPRAVA_Routen_Verze WITH (NOLOCK) "
					Return oCMD.ScalarString
				Catch ex As Exception
					ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Return ""
				End Try
			End Using
		End Function

		''' <summary>
		''' Looks up a carrier's item-field definition by carrier ID and field name (Pole_Polozky).
		''' The carrier ID is inlined as a number, and the field name travels as a parameter.
		''' </summary>
		Public Shared Function zl_Get_Udaj_Dynamicky(ByVal cDopravaID As Long, ByVal cSloupec As String) As String
			Using oCMD As New SQLClient.SQLCommand
				Try
					' The joins link DOPRAVA_CIS_SeznamDoprav_Polozky to its column definition and
					' its carrier. The LEFT JOIN to DOPRAVA_Sloupce_Typy keeps columns whose
					' Zdroj_Informace has no matching type row. NOLOCK reads do not wait on
					' writers' locks but can see uncommitted rows.
					oCMD.CommandText = "
	SELECT		dbo.DOPRAVA_CIS_SeznamDoprav.ID					ID, 
				dbo.DOPRAVA_CIS_SeznamDoprav.NazevDopravy		Nazev_Dopravy, 
				dbo.DOPRAVA_CIS_SeznamDoprav.Popis				Popis_Dopravy, 
				dbo.DOPRAVA_Sloupce.Pole_Polozky				Pole_Polozky, 
				dbo.DOPRAVA_Sloupce.Nazev_Polozky				Nazev_Polozky, 
				dbo.DOPRAVA_Sloupce_Typy.NazevTypuSloupce		NazevTypuSloupce 
	FROM		dbo.DOPRAVA_CIS_SeznamDoprav_Polozky	with (nolock)
	INNER JOIN	dbo.DOPRAVA_Sloupce						with (nolock)	ON	dbo.DOPRAVA_CIS_SeznamDoprav_Polozky.SloupecID = dbo.DOPRAVA_Sloupce.ID 
	INNER JOIN	dbo.DOPRAVA_CIS_SeznamDoprav			with (nolock)	ON	dbo.DOPRAVA_CIS_SeznamDoprav_Polozky.DopravaID = dbo.DOPRAVA_CIS_SeznamDoprav.ID 
	LEFT JOIN	dbo.DOPRAVA_Sloupce_Typy				with (nolock)	ON	dbo.DOPRAVA_Sloupce.Zdroj_Informace = dbo.DOPRAVA_Sloupce_Typy.ID 
	WHERE		dbo.DOPRAVA_CIS_SeznamDoprav.ID=" & cDopravaID & " 
			AND	dbo.DOPRAVA_Sloupce.Pole_Polozky=@Pole_Polozky"
					oCMD.AddParameter("Pole_Polozky", SqlDbType.NVarChar, cSloupec)
					' When no row matches, the method returns an empty string.
					If oCMD.Read Then
						Dim retVal As String = ""
						If retVal <> "" Then
							Return retVal
						Else
							Return ""
						End If
					Else
						Return ""
					End If
				Catch ex As Exception
					ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Return ""
				End Try
			End Using
		End Function

		''' <summary>
		''' Reads one column, chosen by name at run time, from a carrier row. The column name cannot
		''' be a parameter, so it is spliced in after bracket quoting.
		''' </summary>
		Public Shared Function zl_Get_UdajZeSloupce(cDopravaID As Long, cSloupec As String) As String
			Using oCMD As New SQLClient.SQLCommand
				Try
					' For example, cSloupec "Popis" and ID 7 give SELECT [Popis] from
					' DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID = 7.
					oCMD.CommandText = "SELECT " & QuoteIdentifier(cSloupec) & " from DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID = " & cDopravaID
					Return oCMD.ScalarString
				Catch ex As Exception
					ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					Return ""
				End Try
			End Using
		End Function

		''' <summary>
		''' T-SQL bracket quoting: each closing bracket is doubled, so the name cannot end the
		''' identifier early. For example, "a]b" becomes "[a]]b]".
		''' </summary>
		Private Shared Function QuoteIdentifier(ByVal name As String) As String
			Return "[" & name.Replace("]", "]]") & "]"
		End Function

		''' <summary>
		''' This is the label printer assigned to one row of DOPRAVA_NakladoveListy. The getter
		''' passes 0 to ScalarInt32 and returns -1 only when the query throws, so callers can tell a
		''' database failure from an empty value.
		''' </summary>
		Public Shared Property IDLabelPrinter(ByVal IDNaklList As Integer) As Integer
			Get
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "SELECT ID_LabelPrinter from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & IDNaklList
						Return oCMD.ScalarInt32(0)
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Return -1
					End Try
				End Using
			End Get
			Set(value As Integer)
				' The setter binds the new value as an Int parameter. A failed UPDATE is logged
				' and swallowed, so the caller gets no sign that nothing was stored.
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "UPDATE DOPRAVA_NakladoveListy SET ID_LabelPrinter=@IDLabelPrinter WHERE ID=" & IDNaklList
						oCMD.AddParameter("IDLabelPrinter", SqlDbType.Int, value)
						oCMD.ExecuteNonQuery()
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' This is the tracking URL kept on the packing-label row. The getter passes "" to
		''' ScalarString and also returns "" on error. The setter binds the URL as NVarChar.
		''' </summary>
		Public Shared Property TrackingURL(ByVal IDNaklList As Integer) As String
			Get
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "SELECT LabelPrinter_TrackingURL from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & IDNaklList
						Return oCMD.ScalarString("")
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Return ""
					End Try
				End Using
			End Get
			Set(value As String)
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "UPDATE DOPRAVA_NakladoveListy SET LabelPrinter_TrackingURL=@LabelPrinter_TrackingURL WHERE ID=" & IDNaklList
						oCMD.AddParameter("LabelPrinter_TrackingURL", SqlDbType.NVarChar, value)
						oCMD.ExecuteNonQuery()
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' Note1 through Note4 follow the same pattern, mapped to Poznamka_1 through Poznamka_4 of
		''' the packing-label row with the given ID. Reads give "" on error, and writes log and
		''' swallow failures.
		''' </summary>
		Public Shared Property Note1(ByVal PackingLabelID As Integer) As String
			Get
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "SELECT Poznamka_1 from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & PackingLabelID
						Return oCMD.ScalarString("")
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Return ""
					End Try
				End Using
			End Get
			Set(value As String)
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "UPDATE DOPRAVA_NakladoveListy SET Poznamka_1 = @Poznamka_1 WHERE ID=" & PackingLabelID
						oCMD.AddParameter("Poznamka_1", SqlDbType.NVarChar, value)
						oCMD.ExecuteNonQuery()
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' This property maps to Poznamka_2. Apart from the column, it matches Note1.
		''' </summary>
		Public Shared Property Note2(ByVal PackingLabelID As Integer) As String
			Get
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "SELECT Poznamka_2 from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & PackingLabelID
						Return oCMD.ScalarString("")
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Return ""
					End Try
				End Using
			End Get
			Set(value As String)
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "UPDATE DOPRAVA_NakladoveListy SET Poznamka_2 = @Poznamka_2 WHERE ID=" & PackingLabelID
						oCMD.AddParameter("Poznamka_2", SqlDbType.NVarChar, value)
						oCMD.ExecuteNonQuery()
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' This property maps to Poznamka_3. Apart from the column, it matches Note1.
		''' </summary>
		Public Shared Property Note3(ByVal PackingLabelID As Integer) As String
			Get
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "SELECT Poznamka_3 from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & PackingLabelID
						Return oCMD.ScalarString("")
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Return ""
					End Try
				End Using
			End Get
			Set(value As String)
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "UPDATE DOPRAVA_NakladoveListy SET Poznamka_3 = @Poznamka_3 WHERE ID=" & PackingLabelID
						oCMD.AddParameter("Poznamka_3", SqlDbType.NVarChar, value)
						oCMD.ExecuteNonQuery()
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' This property maps to Poznamka_4. Apart from the column, it matches Note1.
		''' </summary>
		Public Shared Property Note4(ByVal PackingLabelID As Integer) As String
			Get
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "SELECT Poznamka_4 from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & PackingLabelID
						Return oCMD.ScalarString("")
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Return ""
					End Try
				End Using
			End Get
			Set(value As String)
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "UPDATE DOPRAVA_NakladoveListy SET Poznamka_4 = @Poznamka_4 WHERE ID=" & PackingLabelID
						oCMD.AddParameter("Poznamka_4", SqlDbType.NVarChar, value)
						oCMD.ExecuteNonQuery()
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' This read-only property gives the document ID linked to the packing label. ISNULL turns
		''' a NULL column into -1, -1 is also the ScalarInt32 argument, and the catch returns -1 as
		''' well.
		''' </summary>
		Public Shared ReadOnly Property ID_Doklad(ByVal IDNaklList As Integer) As Integer
			Get
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "SELECT isnull(ID_Doklad,-1) from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & IDNaklList
						Return oCMD.ScalarInt32(-1)
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Return -1
					End Try
				End Using
			End Get
		End Property

		''' <summary>
		''' This read-only property gives the linked delivery-note ID and uses the same -1
		''' convention as ID_Doklad.
		''' </summary>
		Public Shared ReadOnly Property ID_DodaciList(ByVal IDNaklList As Integer) As Integer
			Get
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "SELECT isnull(ID_DodaciList,-1) from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & IDNaklList
						Return oCMD.ScalarInt32(-1)
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Return -1
					End Try
				End Using
			End Get
		End Property

		''' <summary>
		''' This is the BaseLinker order number stored on the packing-label row. The getter reads it
		''' as text, with "" on error.
		''' </summary>
		Public Shared Property BaseLinkerOrderID(ByVal PackingLabelID As Integer) As String
			Get
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "SELECT BaseLinker_OrderNo FROM DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & PackingLabelID
						Return oCMD.ScalarString("")
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Return ""
					End Try
				End Using
			End Get
			Set(value As String)
				Using oCMD As New SQLClient.SQLCommand
					Try
						' The string AddParameter returns is spliced into the SET clause as the
						' placeholder, so the value still travels as an NVarChar parameter and not
						' as SQL text.
						oCMD.CommandText = " 
	UPDATE		DOPRAVA_NakladoveListy 
	SET			BaseLinker_OrderNo = " & oCMD.AddParameter("BaseLinker_OrderNo", SqlDbType.NVarChar, value) & " 
	WHERE		ID = " & PackingLabelID
						oCMD.ExecuteNonQuery()
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' This is the BaseLinker package number. It is read and written the same way as
		''' BaseLinkerOrderID, against the BaseLinker_PackageNo column.
		''' </summary>
		Public Shared Property BaseLinkerPackageNo(ByVal PackingLabelID As Integer) As String
			Get
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = "SELECT BaseLinker_PackageNo FROM DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID=" & PackingLabelID
						Return oCMD.ScalarString("")
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
						Return ""
					End Try
				End Using
			End Get
			Set(value As String)
				Using oCMD As New SQLClient.SQLCommand
					Try
						oCMD.CommandText = " 
	UPDATE		DOPRAVA_NakladoveListy 
	SET			BaseLinker_PackageNo = " & oCMD.AddParameter("BaseLinker_PackageNo", SqlDbType.NVarChar, value) & " 
	WHERE		ID = " & PackingLabelID
						oCMD.ExecuteNonQuery()
					Catch ex As Exception
						ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
					End Try
				End Using
			End Set
		End Property

		''' <summary>
		''' Resolves a country code. A CountryCode of one to three characters is returned as given,
		''' trimmed and upper-cased. Otherwise the method looks up Val_3 in code list 5 by matching
		''' Val_1 against CountryName. If that finds nothing and CountryCode is longer than three
		''' characters, it looks again using CountryCode as the name.
		''' </summary>
		Private Shared Function GetCountryCode(ByVal CountryName As String, ByVal CountryCode As String) As String
			Using oCMD As New SQLClient.SQLCommand
				Try
					Dim retString As String = ""
					' VB's And evaluates both sides. If CountryCode is Nothing, reading Length
					' throws, and the bare Catch returns "". For example, " cz" has length 3 and
					' becomes "CZ", while "" goes on to the name lookup.
					If CountryCode.Length > 0 And CountryCode.Length <= 3 Then
						Return CountryCode.Trim.ToUpper
					Else
						' Because the match uses LIKE, any % or _ in CountryName acts as a
						' wildcard.
						oCMD.CommandText = "SELECT Val_3 FROM a_Ciselnik with (nolock) WHERE a_Ciselnik.CiselnikID=5 AND Val_1 LIKE @CountryName"
						oCMD.AddParameter("CountryName", SqlDbType.NVarChar, CountryName)
						retString = oCMD.ScalarString
						If retString.Length <= 0 Then
							' Only strings longer than three characters are retried. An empty
							' CountryCode whose name lookup fails stays "".
							If CountryCode.Length > 3 Then
								oCMD.CommandText = "SELECT Val_3 FROM a_Ciselnik with (nolock) WHERE a_Ciselnik.CiselnikID=5 AND Val_1 LIKE @CountryCode"
								oCMD.AddParameter("CountryCode", SqlDbType.NVarChar, CountryCode)
								retString = oCMD.ScalarString
							End If
						End If
					End If
					Return retString
				Catch
					Return ""
				End Try
			End Using
		End Function

	End Class

End Namespace
