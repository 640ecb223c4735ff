' Describes a branch and offers shared lookups, mostly against the PROVOZOVNY_CIS_Strediska table,
' for branch ID lists, display names, addresses, bank accounts, print settings and e-mails. Most
' lookups open an ElvaLia SQLCommand, set its SQL text, read the rows, and on an exception log
' through Logger.LogEx and return an empty or -1 default instead of throwing. The ADR_JinaFirma
' flag, read by SamostatnaFirma, steers several paths: BranchListOfCompany, BankAccount and
' HeadquartersAddress take a branch-only route when it equals 1 and a company-wide route
' otherwise. BankAccount resolves an ID through BankAccountID and then loads it with
' Banking.BankAccount.GetDetail.
Imports System.ComponentModel
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Culture
Imports Ixleza.ElvaLia

Namespace Company
	''' <summary>
	''' ExpandableObjectConverter lets a PropertyGrid show a Branch as an expandable node listing
	''' its properties instead of a single text value.
	''' </summary>
	<TypeConverter(GetType(ExpandableObjectConverter))> Public Class Branch
		''' <summary>
		''' -1 marks an instance not tied to a row; every list query here returns only rows with ID
		''' &gt; 0.
		''' </summary>
		Public Property ID As Integer = -1
		Public Property Number As String = ""
		Public Property Name As String = ""
		Public Property NameToShow As String = ""
		Public Property Archived As Boolean = False

		Public Property IDMainWarehouse As Integer = -1

		Public Sub New()

		End Sub

		''' <summary>
		''' Sets only ID, Number and Name; NameToShow, Archived and IDMainWarehouse keep their
		''' defaults.
		''' </summary>
		Public Sub New(ID As Integer, Number As String, Name As String)
			Me.ID = ID
			Me.Number = Number
			Me.Name = Name
		End Sub

		''' <summary>
		''' Returns branch IDs filtered by archive status and ordered by Number; on an exception it
		''' returns whatever IDs were read before the failure, possibly none, so an empty list does
		''' not prove there are no branches.
		''' </summary>
		Public Shared ReadOnly Property BranchListAll(Status As BranchStatus) As List(Of Integer)
			Get
				Dim myBranchList As New List(Of Integer)
				Try
					Using cmd As New ElvaLia.SQLClient.SQLCommand
						Dim dr As Microsoft.Data.SqlClient.SqlDataReader = Nothing
						' isnull(Archived,0) makes a NULL flag count as not archived, so such rows
						' appear under Active and never under Archived.
						Select Case Status
							Case BranchStatus.All : cmd.CommandText = "SELECT ID FROM PROVOZOVNY_CIS_Strediska with (nolock) where ID > 0 order by Number "
							Case BranchStatus.Active : cmd.CommandText = "SELECT ID FROM PROVOZOVNY_CIS_Strediska with (nolock) where isnull(Archived,0)=0 And ID > 0 order by Number "
							Case BranchStatus.Archived : cmd.CommandText = "SELECT ID FROM PROVOZOVNY_CIS_Strediska with (nolock) where isnull(Archived,0)=1 And ID > 0 order by Number "
						End Select

						dr = cmd.ExecuteReader
						While dr.Read
							myBranchList.Add(dr("ID"))
						End While
					End Using
					Return myBranchList
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return myBranchList
				End Try
			End Get
		End Property

		''' <summary>
		''' Shorthand for BranchListAll(BranchStatus.All).
		''' </summary>
		Public Shared ReadOnly Property BranchListAll() As List(Of Integer)
			Get
				Return BranchListAll(BranchStatus.All)
			End Get
		End Property

		''' <summary>
		''' Vraci vsechni fyzicka pracoviste sdilejici stejny adresar, tzn. pracoviste, ktera maji nastaveno pouziti jine adresy nez centrala nebudou vracena!
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Shared ReadOnly Property BranchListOfCompany() As List(Of Integer)
			Get
				' When the session's own branch is flagged as SamostatnaFirma, the list holds only
				' that branch and the database query is skipped.
				Dim myBranchList As New List(Of Integer)
				If SamostatnaFirma(Session.Info.IDStredisko) Then
					myBranchList.Add(Session.Info.IDStredisko)
					Return myBranchList
				End If
				Try
					Using cmd As New ElvaLia.SQLClient.SQLCommand
						Dim dr As Microsoft.Data.SqlClient.SqlDataReader = Nothing
						' Keeps branches whose ADR_JinaFirma is NULL or 0. The OR also keeps the
						' session branch when its flag is nonzero but not 1, a value
						' SamostatnaFirma does not count as separate. Example: session branch 5
						' with ADR_JinaFirma = 2 passes the check above and still appears here,
						' next to all unflagged branches.
						cmd.CommandText = "SELECT ID FROM PROVOZOVNY_CIS_Strediska with (nolock) where ID > 0 and (isnull(ADR_JinaFirma,0)=0 OR ID=" & Session.Info.IDStredisko & ")   order by Number "
						dr = cmd.ExecuteReader
						While dr.Read
							myBranchList.Add(dr("ID"))
						End While
					End Using
					Return myBranchList
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return myBranchList
				End Try
			End Get
		End Property

		''' <summary>
		''' Lists branches linked to IDBranch in PROVOZOVNY_PripojeneStrediska, in the order the
		''' database returns them (the query has no ORDER BY); IDs repeated in the table are added
		''' once thanks to the Contains check.
		''' </summary>
		Public Shared ReadOnly Property BranchListConnected(ByVal IDBranch As Integer) As List(Of Integer)
			Get
				Dim myBranchList As New List(Of Integer)
				Try
					Using cmd As New ElvaLia.SQLClient.SQLCommand
						Dim dr As Microsoft.Data.SqlClient.SqlDataReader = Nothing
						cmd.CommandText = "SELECT ID_Stredisko_Pripojene FROM PROVOZOVNY_PripojeneStrediska with (nolock) where ID_Stredisko = " & IDBranch
						dr = cmd.ExecuteReader
						While dr.Read
							If Not myBranchList.Contains(dr("ID_Stredisko_Pripojene")) Then myBranchList.Add(dr("ID_Stredisko_Pripojene"))
						End While
					End Using
					Return myBranchList
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return myBranchList
				End Try
			End Get
		End Property

		''' <summary>
		''' With WithNumber the result is "(Number) - Nazev", both parts trimmed, e.g. Number " 012
		''' " and Nazev "Main " give "(012) - Main". A missing row gives the translated
		''' "(nenastaveno)", while an exception gives an empty string.
		''' </summary>
		Public Shared ReadOnly Property Nazev(ByVal ID As Integer, Optional ByVal WithNumber As Boolean = True) As String
			Get
				Try
					Using cmd As New ElvaLia.SQLClient.SQLCommand
						Dim dr As Microsoft.Data.SqlClient.SqlDataReader = Nothing
						cmd.CommandText = "SELECT Number,Nazev from PROVOZOVNY_CIS_Strediska with (nolock) where ID=" & ID
						dr = cmd.ExecuteReader
						If dr.Read Then
							If WithNumber Then
								Return "(" & dr("Number").ToString.Trim & ") - " & dr("Nazev").ToString.Trim
							Else
								Return dr("Nazev").ToString.Trim
							End If
						Else
							Return Translation.Translator.TranslateObject("(nenastaveno)")
						End If
					End Using
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return ""
				End Try
			End Get
		End Property

		''' <summary>
		''' Returns the trimmed Number column of the given branch, or an empty string after a logged
		''' exception.
		''' </summary>
		Public Shared ReadOnly Property CisloStrediska(ByVal IDStredisko As Integer) As String
			Get
				Try
					Using Cmd As New ElvaLia.SQLClient.SQLCommand
						Cmd.CommandText = "SELECT Number FROM PROVOZOVNY_CIS_Strediska with (nolock) where ID = " & IDStredisko
						Return Cmd.ScalarString.Trim
					End Using
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return ""
				End Try
			End Get
		End Property

		''' <summary>
		''' True only when ADR_JinaFirma equals exactly 1; any other value, or an exception, yields
		''' False, which sends callers down the company-wide path.
		''' </summary>
		Public Shared ReadOnly Property SamostatnaFirma(ByVal IDStredisko As Integer) As Boolean
			Get
				Try
					Using Cmd As New ElvaLia.SQLClient.SQLCommand
						Cmd.CommandText = "SELECT ADR_JinaFirma FROM PROVOZOVNY_CIS_Strediska with (nolock) where ID = " & IDStredisko
						Return Cmd.ScalarInt32 = 1
					End Using
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return False
				End Try
			End Get
		End Property

		''' <summary>
		''' Builds an account for a branch flagged as SamostatnaFirma from its own ADR_BankUcet and
		''' ADR_BankUcetBanka columns rather than from GLOBAL_BankovniUcty. When the row is missing,
		''' the BankAccount(-1, False) created below comes back untouched.
		''' </summary>
		Private Shared ReadOnly Property BankAccountSamostatnaFirma(ByVal SystemBranchID As Integer) As Banking.BankAccount
			Get
				Dim myBankAccount As New Banking.BankAccount(-1, False)
				Try
					Using Cmd As ElvaLia.SQLClient.SQLCommand = New ElvaLia.SQLClient.SQLCommand
						Cmd.CommandText = "SELECT * FROM PROVOZOVNY_CIS_Strediska with (nolock) where ID = " & SystemBranchID
						If Cmd.Read Then
							myBankAccount.NazevBanky = Cmd.ReadString("ADR_BankUcetBanka")
							myBankAccount.KodBanky = ""
							myBankAccount.Ucet_Predcisli = ""
							' The single ADR_BankUcet value fills the number, the complete number,
							' the system number and the printed number alike; bank code, prefix,
							' IBAN, SWIFT and BLZ are left blank.
							myBankAccount.Ucet_Cislo = Cmd.ReadString("ADR_BankUcet")
							myBankAccount.Ucet_Kompletni = Cmd.ReadString("ADR_BankUcet")
							myBankAccount.SystemoveCisloUctu = Cmd.ReadString("ADR_BankUcet")
							myBankAccount.CisloUctuProTisk = myBankAccount.Ucet_Kompletni
							' Currency is taken from Culture.Currency.Info.ID, not from the branch
							' row, and the account is marked main, valid and printable.
							myBankAccount.IDMena = Culture.Currency.Info.ID
							myBankAccount.Mena = ""
							myBankAccount.JeHlavni = True
							myBankAccount.JePlatny = True
							myBankAccount.VolbyTisku = ElvaLia.Banking.BankAccountPrintingOptions.TisknoutUcet
							myBankAccount.num_BLZ = ""
							myBankAccount.num_IBAN = ""
							myBankAccount.num_Swift = ""
							myBankAccount.Popis = ""
							myBankAccount.Valid = True
						End If
					End Using
					Return myBankAccount
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return myBankAccount
				End Try
			End Get
		End Property

		''' <summary>
		''' Vrátí ID bankovniho uctu nastaveneho bud pro konkretni stredisko, nebo pro celou firmu
		''' </summary>
		''' <param name="SystemBranchID">ID strediska</param>
		''' <param name="CurrencyID">ID meny</param>
		''' <returns>ID bankovniho uctu</returns>
		Public Shared ReadOnly Property BankAccountID(SystemBranchID As Integer, CurrencyID As ElvaLia.Culture.Currencies) As Integer
			Get
				' The command is created outside the Try, so only failures while building or
				' running the query are turned into -1.
				Using Cmd As ElvaLia.SQLClient.SQLCommand = New ElvaLia.SQLClient.SQLCommand
					Try
						' Restricts to the session's IDProvozovna and to either the requested or
						' the configured system currency, then ranks: this branch before others,
						' requested currency before system currency, main account first. Example:
						' branch 3 asks for EUR; a branch 3 account in system currency outranks a
						' branch 7 EUR account, because the branch match is ranked first.
						Cmd.CommandText = " 
	SELECT		TOP 1 ID 
	FROM		GLOBAL_BankovniUcty		with (nolock) 
	WHERE		ID_Provozovna=" & Session.Info.IDProvozovna & " 
			AND	ID_Mena IN (" & CurrencyID & ", " & Config.Configuration(Of Config.Global.Currencies.Currency).O().SystemCurrrency & ") 
	ORDER BY	CASE WHEN ID_Stredisko = " & SystemBranchID & " THEN 0 ELSE 1 END, 
				CASE WHEN ID_Mena = " & CurrencyID & " THEN 0 ELSE 1 END, 
				Isnull(Je_Hlavni,0) Desc "
						Return Cmd.ScalarInt32
					Catch ex As Exception
						Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
						Return -1
					End Try
				End Using
			End Get
		End Property

		''' <summary>
		''' Vrátí ID bankovniho uctu nastaveneho bud pro konkretni stredisko, nebo pro celou firmu
		''' </summary>
		''' <param name="SystemBranchID">ID strediska</param>
		''' <param name="KodBanky">Kod banky (CZK, EUR, ...)</param>
		''' <returns>ID bankovniho uctu</returns>
		Public Shared ReadOnly Property BankAccountID(SystemBranchID As Integer, KodBanky As String) As Integer
			Get
				Using Cmd As ElvaLia.SQLClient.SQLCommand = New ElvaLia.SQLClient.SQLCommand
					Try
						' The code goes in as an NVarChar parameter; AddParameter returns the
						' placeholder text, which is spliced into both the WHERE and the ORDER BY.
						Dim KodBankyParam As String = Cmd.AddParameter("KodBanky", SqlDbType.NVarChar, KodBanky)
						' Same ranking as the currency overload, except that the preferred match
						' is on CisloUctu_KodBanky, with system-currency accounts as the fallback.
						Cmd.CommandText = " 
	SELECT		TOP 1 ID 
	FROM		GLOBAL_BankovniUcty with (nolock) 
	WHERE		ID_Provozovna=" & Session.Info.IDProvozovna & " 
			AND	(CisloUctu_KodBanky=" & KodBankyParam & " OR ID_Mena = " & Config.Configuration(Of Config.Global.Currencies.Currency).O().SystemCurrrency & ") 
	ORDER BY	CASE WHEN ID_Stredisko = " & SystemBranchID & " THEN 0 ELSE 1 END, 
				CASE WHEN CisloUctu_KodBanky = " & KodBankyParam & " THEN 0 ELSE 1 END, 
				Isnull(Je_Hlavni,0) Desc "
						Return Cmd.ScalarInt32
					Catch ex As Exception
						Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
						Return -1
					End Try
				End Using
			End Get
		End Property

		''' <summary>
		''' Vrati bankovní účet spolecnosti nebo strediska (pokud je to concrétní sprolecnost) pro konkretní měnu
		''' </summary>
		''' <param name="SystemBranchID">ID pracoviště</param>
		''' <param name="CurrencyID">Kód měny (CZK, EUR, USD, ...)</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Shared ReadOnly Property BankAccount(SystemBranchID As Integer, CurrencyID As ElvaLia.Culture.Currencies) As Banking.BankAccount
			Get
				' Non-separate branches resolve an account ID via BankAccountID and load it with
				' GetDetail; separate branches use the account stored on their own row. Any
				' exception gives BankAccount(-1, False).
				Try
					If Not SamostatnaFirma(SystemBranchID) Then
						Return Banking.BankAccount.GetDetail(BankAccountID(SystemBranchID, CurrencyID))
					Else
						Return BankAccountSamostatnaFirma(SystemBranchID)
					End If
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return New Banking.BankAccount(-1, False)
				End Try
			End Get
		End Property

		''' <summary>
		''' Vrati bankovní účet spolecnosti nebo strediska (pokud je to concrétní sprolecnost) pro konkretní měnu
		''' </summary>
		''' <param name="SystemBranchID">ID pracoviště</param>
		''' <param name="KodBanky">Kód měny (CZK, EUR, USD, ...)</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Shared ReadOnly Property BankAccount(SystemBranchID As Integer, KodBanky As String) As Banking.BankAccount
			Get
				Try
					If Not SamostatnaFirma(SystemBranchID) Then
						Return Banking.BankAccount.GetDetail(BankAccountID(SystemBranchID, KodBanky))
					Else
						Return BankAccountSamostatnaFirma(SystemBranchID)
					End If
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return New Banking.BankAccount(-1, False)
				End Try
			End Get
		End Property

		''' <summary>
		''' Only accounts of exactly this branch qualify, with no company-wide fallback. They must
		''' be flagged for cash on delivery (Pouzit_Dobirka) and valid (Je_Platny), and their
		''' currency, joined through a_ciselnik on ID_Mena, must match on Val_2.
		''' </summary>
		Public Shared ReadOnly Property BankAccountIDForCashOnDelivery(SystemBranchID As Integer, CurrencyCode As String) As Integer
			Get
				Try
					Using Cmd As ElvaLia.SQLClient.SQLCommand = New ElvaLia.SQLClient.SQLCommand
					' With no ORDER BY, TOP 1 has no defined order when several accounts match.
					' Both sides are upper-cased and the input is trimmed, so " eur" matches
					' "EUR"; a Nothing CurrencyCode throws on Trim, which is logged and gives -1.
					Cmd.CommandText = " 
	SELECT		TOP 1 GLOBAL_BankovniUcty.ID 
	FROM		GLOBAL_BankovniUcty		WITH (NOLOCK) 
	LEFT JOIN	a_ciselnik				WITH (NOLOCK)	ON	a_Ciselnik.ID = GLOBAL_BankovniUcty.ID_Mena 
	WHERE		ID_Stredisko = " & SystemBranchID & " 
			AND Pouzit_Dobirka = 1 
			AND Je_Platny = 1 
			AND UPPER(Val_2) = " & Cmd.AddParameter("CurrencyCode", SqlDbType.NVarChar, CurrencyCode.Trim.ToUpper) & " "
					Return Cmd.ScalarInt32
					End Using
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return -1
				End Try
			End Get
		End Property

		''' <summary>
		''' Vraci bankovni ucet strediska pro tisk faktury nebo objednavky na vystup
		''' </summary>
		''' <param name="SystemBranchID">ID strediska, pro ktere se ma ucet vyhledat</param>
		''' <param name="CurrencyCode">Kod meny, v jake se ma hledat</param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Shared ReadOnly Property BankAccountForCashOnDelivery(SystemBranchID As Integer, CurrencyCode As String) As Banking.BankAccount
			Get
				Dim myBankAccount As New Banking.BankAccount(-1, False)
				Try
					' Failures while resolving the ID or loading its detail are both logged and
					' replaced by BankAccount(-1, False).
					Return Banking.BankAccount.GetDetail(BankAccountIDForCashOnDelivery(SystemBranchID, CurrencyCode))
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return New Banking.BankAccount(-1, False)
				End Try
			End Get
		End Property

		''' <summary>
		''' Non-separate branches get the company seat from the GLOBAL_SidloFirmy row with ID 1;
		''' branches flagged as SamostatnaFirma get their own branch address from Address instead.
		''' </summary>
		Public Shared ReadOnly Property HeadquartersAddress(SystemBranchID) As Partners.Adresa
			Get
				Try
					If Not SamostatnaFirma(SystemBranchID) Then
						Using Cmd As ElvaLia.SQLClient.SQLCommand = New ElvaLia.SQLClient.SQLCommand
							Cmd.CommandText = "SELECT * FROM GLOBAL_SidloFirmy with (nolock) WHERE ID=1 "
							If Cmd.Read Then
								Dim Adr As New Partners.Adresa
								Adr.Nazev = Cmd.Reader("ADR_Nazev").ToString.Trim
								Adr.AdrUlice = Cmd.Reader("ADR_Ulice").ToString.Trim
								Adr.AdrMesto = Cmd.Reader("ADR_Mesto").ToString.Trim
								Adr.AdrPSC = Cmd.Reader("ADR_PSC").ToString.Trim
								Adr.AdrOkres = Cmd.Reader("ADR_Okres").ToString.Trim
								Adr.AdrKraj = Cmd.Reader("ADR_Kraj").ToString.Trim
								Adr.AdrStat = Cmd.Reader("ADR_Stat").ToString.Trim
								' The state ID is parsed with -1 as fallback for empty or
								' non-numeric values, and that value is used to fetch the
								' abbreviation.
								Adr.AdrStatZkratka = General.List.GetItem(Cmd.Reader("ADR_IDStat").ToString.ToInt32(-1), 3)
								Adr.AdrTelefon = Cmd.Reader("ADR_Telefon").ToString.Trim
								Adr.AdrFax = Cmd.Reader("ADR_Fax").ToString.Trim
								Adr.AdrMobil = Cmd.Reader("ADR_Mobil").ToString.Trim
								Adr.AdrEmail = Cmd.Reader("ADR_Email").ToString.Trim
								Adr.AdrWww = Cmd.Reader("ADR_Www").ToString.Trim
								Adr.AdrIDStat = Cmd.Reader("ADR_IDStat").ToString.ToInt32(-1)
								Adr.ICO = Cmd.Reader("ICO").ToString.Trim
								Adr.DIC = Cmd.Reader("DIC").ToString.Trim
								Adr.DIC2 = Cmd.Reader("ICDPH").ToString.Trim
								Adr.PlatceDPH = Cmd.Reader("PlatceDPH").ToString.ToBoolean
								Adr.SpisZnacka1 = Cmd.Reader("SpisovaZnacka1").ToString.Trim
								Adr.SpisZnacka2 = Cmd.Reader("SpisovaZnacka2").ToString.Trim
								Adr.SpisZnacka3 = Cmd.Reader("SpisovaZnacka3").ToString.Trim
								Adr.SpisZnacka4 = Cmd.Reader("SpisovaZnacka4").ToString.Trim
								' Joins the four parts with single spaces and no trimming of empty
								' parts, so "A", "B", "", "" gives "A B  " with trailing spaces.
								Adr.SpisZnacka = Adr.SpisZnacka1 & " " & Adr.SpisZnacka2 & " " & Adr.SpisZnacka3 & " " & Adr.SpisZnacka4
								Return Adr
							Else
								Return New Partners.Adresa
							End If
						End Using
					Else
						Return Address(SystemBranchID)
					End If
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
					Return New Partners.Adresa
				End Try
			End Get
		End Property

		''' <summary>
		''' Reads the branch's own address columns. Unlike HeadquartersAddress, ICO and DIC come
		''' from ADR_ICO and ADR_DIC, PlatceDPH is always True, and the four SpisZnacka parts stay
		''' blank while the whole SpisZnacka comes from ADR_SpisovaZnacka. A missing row or an
		''' exception returns an empty Adresa.
		''' </summary>
		Public Shared ReadOnly Property Address(ByVal ID As Integer) As Partners.Adresa
			Get
				Using Cmd As New ElvaLia.SQLClient.SQLCommand
					Try
						Cmd.CommandText = "SELECT * FROM PROVOZOVNY_CIS_Strediska with (nolock) WHERE ID=" & ID
						If Cmd.Read Then
							Dim Adr As New Partners.Adresa
							Adr.Nazev = Cmd.Reader("ADR_Nazev").ToString.Trim
							Adr.AdrUlice = Cmd.Reader("ADR_Ulice").ToString.Trim
							Adr.AdrMesto = Cmd.Reader("ADR_Mesto").ToString.Trim
							Adr.AdrPSC = Cmd.Reader("ADR_PSC").ToString.Trim
							Adr.AdrOkres = Cmd.Reader("ADR_Okres").ToString.Trim
							Adr.AdrKraj = Cmd.Reader("ADR_Kraj").ToString.Trim
							Adr.AdrStat = Cmd.Reader("ADR_Stat").ToString.Trim
							Adr.AdrStatZkratka = General.List.GetItem(Cmd.Reader("ADR_IDStat").ToString.ToInt32(-1), 3)
							Adr.AdrTelefon = Cmd.Reader("ADR_Telefon").ToString.Trim
							Adr.AdrFax = Cmd.Reader("ADR_Fax").ToString.Trim
							Adr.AdrMobil = Cmd.Reader("ADR_Mobil").ToString.Trim
							Adr.AdrEmail = Cmd.Reader("ADR_Email").ToString.Trim
							Adr.AdrWww = Cmd.Reader("ADR_Www").ToString.Trim
							Adr.AdrIDStat = Cmd.Reader("ADR_IDStat").ToString.ToInt32(-1)
							Adr.ICO = Cmd.Reader("ADR_ICO").ToString.Trim
							Adr.DIC = Cmd.Reader("ADR_DIC").ToString.Trim
							Adr.DIC2 = Cmd.Reader("ICDPH").ToString.Trim
							Adr.PlatceDPH = True
							Adr.SpisZnacka1 = ""
							Adr.SpisZnacka2 = ""
							Adr.SpisZnacka3 = ""
							Adr.SpisZnacka4 = ""
							Adr.SpisZnacka = Cmd.Reader("ADR_SpisovaZnacka").ToString.Trim
							Return Adr
						Else
							Return New Partners.Adresa
						End If
					Catch ex As Exception
						Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
						Return New Partners.Adresa
					End Try
				End Using
			End Get
		End Property

		''' <summary>
		''' Per-branch order-printing settings filled by GetPrintOrderInfo; the defaults mean no
		''' extra printer and no virtual server.
		''' </summary>
		Public Class PrintOrderInfo
			Public SystemBranchID As Integer = -1
			Public iExpedice As Boolean = False					'Tisknout objednavku navic na tiskarnu pro odeslani pres expedici?
			Public iExpediceIDTiskopis As Integer = -1
			Public iExpediceTiskarna As String = ""
			Public iPrintOnVirtualServer As Boolean = False		'Tisknout objednávky na virtualni server?
			Public iVirtualServerName As String = ""			'Nazev virtualniho server, na ktery se ma objednavka tisknout.
		End Class

		''' <summary>
		''' Always returns an object with SystemBranchID set; when the row is missing or the read
		''' fails, the other fields keep their defaults, so callers get "no extra printing" rather
		''' than an error.
		''' </summary>
		Public Shared Function GetPrintOrderInfo(IDStredisko As Integer) As PrintOrderInfo
			Dim myItem As New PrintOrderInfo
			myItem.SystemBranchID = IDStredisko
			Using Cmd As New ElvaLia.SQLClient.SQLCommand
				Try
					Cmd.CommandText = "SELECT PrintOrder, PrintVS, Print_IDReport, Print_PrinterName, Print_VSName from PROVOZOVNY_CIS_Strediska with (nolock) WHERE ID=" & IDStredisko
					If Cmd.Read Then
						myItem.iExpedice = Cmd.ReadBoolean("PrintOrder", False)
						myItem.iPrintOnVirtualServer = Cmd.ReadBoolean("PrintVS", False)
						myItem.iExpediceIDTiskopis = Cmd.ReadInt32("Print_IDReport")
						myItem.iExpediceTiskarna = Cmd.ReadString("Print_PrinterName")
						myItem.iVirtualServerName = Cmd.ReadString("Print_VSName")
					End If
				Catch ex As Exception
					Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
				End Try
			End Using
			Return myItem
		End Function

		''' <summary>
		''' Returns list of branches
		''' </summary>
		Public Shared Function ListOfStrediska(NotSelected As Boolean) As Dictionary(Of Integer, String)
			' Maps branch ID to "(Number) Nazev", e.g. "(012) Main", without the dash used by
			' Nazev. The optional -1 entry cannot clash with a branch key because the query
			' returns only IDs above 0. There is no Try here, so database errors reach the caller.
			Dim myList As New Dictionary(Of Integer, String)

			If NotSelected Then myList.Add(-1, Translation.Translator.TranslateObject("(nenastaveno)"))

			Using myCmd As New ElvaLia.SQLClient.SQLCommand
				Dim myQuery As New Database.Query

				myQuery.Append(" SELECT      ID, Number, Nazev ")
				myQuery.Append(" FROM	    PROVOZOVNY_CIS_Strediska with (nolock) ")
				myQuery.Append("	WHERE       ID > 0 ")
				myQuery.Append("	ORDER BY	Number ")

				myCmd.CommandText = myQuery.Text

				While myCmd.Read
					myList.Add(myCmd.ReadInt32("ID"), String.Format("({0}) {1}", myCmd.ReadString("Number").Trim, myCmd.ReadString("Nazev").Trim))
				End While

			End Using
			Return myList

		End Function

		Public Class BranchWithEmail
			Public Property ID As Integer = -1
			Public Property Number As String = ""
			Public Property Name As String = ""
			Public Property Email As String = ""

			Public Sub New(ID As Integer, Number As String, Name As String, Email As String)
				Me.ID = ID
				Me.Number = Number
				Me.Name = Name
				Me.Email = Email
			End Sub
		End Class

		''' <summary>
		''' Keyed and filled by branch ID, in Number order; values are not trimmed, unlike
		''' ListOfStrediska, and exceptions reach the caller.
		''' </summary>
		Public Shared Function GetAdressEmailsList() As Dictionary(Of Integer, BranchWithEmail)
			Dim Retval As New Dictionary(Of Integer, BranchWithEmail)
			Using myCmd As New ElvaLia.SQLClient.SQLCommand
				' Relies on the base query ending in whitespace so that "ORDER BY" is not glued to
				' the WHERE clause.
				myCmd.CommandText = GetAdressEmailsSQLString() & "ORDER BY Number"
				While myCmd.Read
					Retval.Add(myCmd.ReadInt32("ID"), New BranchWithEmail(myCmd.ReadInt32("ID"), myCmd.ReadString("Number"), myCmd.ReadString("Nazev"), myCmd.ReadString("ADR_Email")))
				End While
			End Using
			Return Retval
		End Function


		''' <summary>
		''' Returns the base query without an ORDER BY and ending in a whitespace fragment, so
		''' callers can append their own clauses.
		''' </summary>
		Public Shared Function GetAdressEmailsSQLString() As String
			Dim myQuery As New Database.Query

			myQuery.Append(" SELECT      ID, Number, Nazev, ADR_Email ")
			myQuery.Append(" FROM	    PROVOZOVNY_CIS_Strediska with (nolock) ")
			myQuery.Append("	WHERE       ID > 0 ")
			myQuery.Append("	 ")
			Return myQuery.Text
		End Function

		''' <summary>
		''' Writes the e-mail as an NVarChar parameter with the DeffinitelyWriteInLog execution
		''' option. Errors are logged and swallowed, so the caller gets no signal when the update
		''' fails.
		''' </summary>
		Public Shared Sub SetAddressEmail(ByVal BranchID As Integer, ByVal AddressEmail As String)
			Try
				Using Cmd As New ElvaLia.SQLClient.SQLCommand
					Cmd.CommandText = " UPDATE PROVOZOVNY_CIS_Strediska SET ADR_Email = " & Cmd.AddParameter("Email", SqlDbType.NVarChar, AddressEmail) & " WHERE ID = " & BranchID & " "
					Cmd.ExecuteNonQuery(ElvaLia.SQLClient.SQLCommand.ExecutionOptions.DeffinitelyWriteInLog)
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

		''' <summary>
		''' Delegates to the supplier warehouse configuration, asking for the set assigned to a
		''' branch (ToBranch) for this ID.
		''' </summary>
		Public Shared ReadOnly Property WarehousesExternal(ID As Integer) As Partners.Supplier.SupplierWhsConfigAll
			Get
				Return Partners.Supplier.WarehouseConfigurationByAssignement(ID, Partners.Supplier.SupplierWarehouseConfigurationAssignement.ToBranch)
			End Get
		End Property
	End Class
End Namespace
