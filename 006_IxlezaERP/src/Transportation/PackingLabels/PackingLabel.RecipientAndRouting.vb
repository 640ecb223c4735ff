' Shared lookups that gather a packing label's recipient address and contact data, plus small
' transport and routing values. GetPrijemceInfo picks one of several SQL queries from the
' inter-branch flag, the document ID and the document type. Every query returns the same column
' aliases, so one reader block maps whichever ran. After mapping, it fills empty contact fields
' from partner contact lookups and formats phone numbers by the resolved country. Each function
' opens its own SQLCommand in a Using block, logs any exception and returns a default: an empty
' PrijemceInfo, -1 or an empty string.
Imports Ixleza.ElvaLia.TCore
Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.Utils
Imports Ixleza.ElvaLia.UISection
Imports Ixleza.ElvaLia.TCore.GridCommand
Imports Ixleza.ElvaLiaUI.LayoutMng
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLiaUI.Framework
Imports Ixleza.ElvaLiaUI.DataGrid
Imports Ixleza.ElvaLia.Validation
Imports Ixleza.ElvaLia.TypeExtensions
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Core
Imports Ixleza.ERP.General
Imports Ixleza.ERP.Culture
Imports Ixleza.ElvaLia.System.Enums
Imports Ixleza.ERP.Transportation.PackingLabels
Namespace Transportation.PackingLabels

    Partial Public Class PackingLabel
        Inherits Ixleza.ElvaLia.UIBase(Of IPackingLabel)



#Region "Shared Functions"

        ''' <summary>
        ''' Three query sources are used. Inter-branch reads PROVOZOVNY_CIS_Strediska by
        ''' RecipientID. A positive DocumentID reads the address stored on the order, receipt or
        ''' document row. Anything else reads SYSTEM_Kontakty by RecipientID, or by PartnerID when
        ''' RecipientID is not positive. Example: IsInterBranch False, DocumentID 0, RecipientID 0,
        ''' PartnerID 57 queries SYSTEM_Kontakty.ID=57.
        ''' </summary>
        Public Shared Function GetPrijemceInfo(IsInterBranch As Boolean, PartnerID As Integer, RecipientID As Integer, DocumentID As Integer, DocumentTypeToCheck As DocumentTypeToCheck) As PrijemceInfo
            Using sqc As New SQLCommand
                Try
                    ' This instance is returned only when a row is read; every other path returns
                    ' a fresh PrijemceInfo.
                    Dim PrijemceInfo As New PrijemceInfo
                    ' In the inter-branch query, NazevFirmy and NazevPobocky both become "(Number)
                    ' Nazev". The transport station and the six notes are empty literals. The
                    ' country comes as text with UseStatText 1.
                    If IsInterBranch Then
                        sqc.CommandText = "
	Select		'(' + PROVOZOVNY_CIS_Strediska.Number + ') ' + PROVOZOVNY_CIS_Strediska.Nazev		NazevFirmy, 
				'(' + PROVOZOVNY_CIS_Strediska.Number + ') ' + PROVOZOVNY_CIS_Strediska.Nazev		NazevPobocky, 
				PROVOZOVNY_CIS_Strediska.ADR_Ulice							Ulice, 
				PROVOZOVNY_CIS_Strediska.ADR_Mesto							Mesto, 
				PROVOZOVNY_CIS_Strediska.ADR_PSC							PSC, 
				PROVOZOVNY_CIS_Strediska.ADR_Okres							Okres, 
				PROVOZOVNY_CIS_Strediska.ADR_Kraj							Kraj, 
				1								                            UseStatText, 
				PROVOZOVNY_CIS_Strediska.ADR_Stat 							StatText, 
				PROVOZOVNY_CIS_Strediska.ADR_IDStat							StatID, 
				PROVOZOVNY_CIS_Strediska.ADR_ICO							ICO, 
				PROVOZOVNY_CIS_Strediska.ADR_DIC							DIC_2, 
				PROVOZOVNY_CIS_Strediska.ADR_Telefon						Telefon, 
				PROVOZOVNY_CIS_Strediska.ADR_Fax							Fax, 
				PROVOZOVNY_CIS_Strediska.ADR_Mobil							Mobil, 
				PROVOZOVNY_CIS_Strediska.ADR_Email							Email, 
				''															dpr_StaniceUrceni, 
				''															RecipientTransportNote1, 
				''															RecipientTransportNote2, 
				''															RecipientTransportNote3, 
				''															RecipientTransportNote4, 
				''															RecipientTransportNote5, 
				''															RecipientTransportNote6 
	FROM		PROVOZOVNY_CIS_Strediska		With (NOLOCK) 
	WHERE		PROVOZOVNY_CIS_Strediska.ID=" & RecipientID
                    Else
                        ' A DocumentID of zero or below skips the document tables and uses the
                        ' contact query in the Else branch.
                        If DocumentID > 0 Then
                            Select Case DocumentTypeToCheck
                                Case DocumentTypeToCheck.Order
                                    ' The address, ICO, DIC and phone columns come from the order
                                    ' row itself. The LEFT JOINs to SYSTEM_Kontakty and its custom
                                    ' info supply only the transport station and notes. A missing
                                    ' contact therefore gives NULLs in those columns, not a
                                    ' missing row. StatID is -1 with UseStatText 1, so the country
                                    ' is resolved later from the StatText name.
                                    sqc.CommandText = "
	Select		OBJEDNAVKY.Adresa_ODB_Nazev									NazevFirmy, 
				OBJEDNAVKY.Adresa_PRJ_Nazev									NazevPobocky, 
				OBJEDNAVKY.Adresa_PRJ_Ulice									Ulice, 
				OBJEDNAVKY.Adresa_PRJ_Mesto									Mesto, 
				OBJEDNAVKY.Adresa_PRJ_PSC									PSC, 
				OBJEDNAVKY.Adresa_PRJ_Okres									Okres, 
				OBJEDNAVKY.Adresa_PRJ_Kraj									Kraj, 
				1 as							                            UseStatText, 
				OBJEDNAVKY.Adresa_PRJ_Stat							        StatText, 
				-1 as   										            StatID, 
				OBJEDNAVKY.Adresa_ODB_ICO									ICO, 
				OBJEDNAVKY.Adresa_ODB_ICDPH									DIC_2, 
				OBJEDNAVKY.PRJ_Telefon										Telefon, 
				OBJEDNAVKY.PRJ_Fax											Fax, 
				OBJEDNAVKY.PRJ_Mobil										Mobil, 
				OBJEDNAVKY.PRJ_Email										Email, 
				SYSTEM_Kontakty.dpr_StaniceUrceni							dpr_StaniceUrceni, 
				SYSTEM_Kontakty_CustomInfo.Dodatkova_Informace_Doprava		RecipientTransportNote1, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote2			RecipientTransportNote2, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote3			RecipientTransportNote3, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote4			RecipientTransportNote4, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote5			RecipientTransportNote5, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote6			RecipientTransportNote6 
	FROM		OBJEDNAVKY						With (NOLOCK) 
	LEFT JOIN	SYSTEM_Kontakty					With (NOLOCK) On SYSTEM_Kontakty.ID = OBJEDNAVKY.ID_Prijemce 
	LEFT JOIN	SYSTEM_Kontakty_CustomInfo		With (NOLOCK) On SYSTEM_Kontakty_CustomInfo.ID_Kontakt = SYSTEM_Kontakty.ID 
	WHERE		OBJEDNAVKY.ID = " & DocumentID
                                ' Same column shape as the order query, read from DOKLADY_Prijemky
                                ' joined through its ID_Prijemce.
                                Case DocumentTypeToCheck.DeliveryNote
                                    sqc.CommandText = "
	Select		DOKLADY_Prijemky.Adresa_ODB_Nazev							NazevFirmy, 
				DOKLADY_Prijemky.Adresa_PRJ_Nazev							NazevPobocky, 
				DOKLADY_Prijemky.Adresa_PRJ_Ulice							Ulice, 
				DOKLADY_Prijemky.Adresa_PRJ_Mesto							Mesto, 
				DOKLADY_Prijemky.Adresa_PRJ_PSC								PSC, 
				DOKLADY_Prijemky.Adresa_PRJ_Okres							Okres, 
				DOKLADY_Prijemky.Adresa_PRJ_Kraj							Kraj, 
				1 as							                            UseStatText, 
				DOKLADY_Prijemky.Adresa_PRJ_Stat							StatText, 
				-1 as          												StatID, 
				DOKLADY_Prijemky.Adresa_ODB_ICO								ICO, 
				DOKLADY_Prijemky.Adresa_ODB_ICDPH							DIC_2, 
				DOKLADY_Prijemky.PRJ_Telefon								Telefon, 
				DOKLADY_Prijemky.PRJ_Fax									Fax, 
				DOKLADY_Prijemky.PRJ_Mobil									Mobil, 
				DOKLADY_Prijemky.PRJ_Email									Email, 
				SYSTEM_Kontakty.dpr_StaniceUrceni							dpr_StaniceUrceni, 
				SYSTEM_Kontakty_CustomInfo.Dodatkova_Informace_Doprava		RecipientTransportNote1, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote2			RecipientTransportNote2, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote3			RecipientTransportNote3, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote4			RecipientTransportNote4, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote5			RecipientTransportNote5, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote6			RecipientTransportNote6 
	FROM		DOKLADY_Prijemky				With (NOLOCK) 
	LEFT JOIN	SYSTEM_Kontakty					With (NOLOCK) On SYSTEM_Kontakty.ID = DOKLADY_Prijemky.ID_Prijemce 
	LEFT JOIN	SYSTEM_Kontakty_CustomInfo		With (NOLOCK) On SYSTEM_Kontakty_CustomInfo.ID_Kontakt = SYSTEM_Kontakty.ID 
	WHERE		DOKLADY_Prijemky.ID = " & DocumentID
                                ' Same column shape again, read from DOKLADY joined through its
                                ' ID_Prijemce.
                                Case DocumentTypeToCheck.Document
                                    sqc.CommandText = "
	Select		DOKLADY.Adresa_ODB_Nazev									NazevFirmy, 
				DOKLADY.Adresa_PRJ_Nazev									NazevPobocky, 
				DOKLADY.Adresa_PRJ_Ulice									Ulice, 
				DOKLADY.Adresa_PRJ_Mesto									Mesto, 
				DOKLADY.Adresa_PRJ_PSC										PSC, 
				DOKLADY.Adresa_PRJ_Okres									Okres, 
				DOKLADY.Adresa_PRJ_Kraj										Kraj, 
				1 as							                            UseStatText, 
				DOKLADY.Adresa_PRJ_Stat								        StatText, 
				-1 as         												StatID, 
				DOKLADY.Adresa_ODB_ICO										ICO, 
				DOKLADY.Adresa_ODB_ICDPH									DIC_2, 
				DOKLADY.PRJ_Telefon											Telefon, 
				DOKLADY.PRJ_Fax												Fax, 
				DOKLADY.PRJ_Mobil											Mobil, 
				DOKLADY.PRJ_Email											Email, 
				SYSTEM_Kontakty.dpr_StaniceUrceni							dpr_StaniceUrceni, 
				SYSTEM_Kontakty_CustomInfo.Dodatkova_Informace_Doprava		RecipientTransportNote1, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote2			RecipientTransportNote2, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote3			RecipientTransportNote3, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote4			RecipientTransportNote4, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote5			RecipientTransportNote5, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote6			RecipientTransportNote6 
	FROM		DOKLADY							With (NOLOCK) 
	LEFT JOIN	SYSTEM_Kontakty					With (NOLOCK) On SYSTEM_Kontakty.ID = DOKLADY.ID_Prijemce 
	LEFT JOIN	SYSTEM_Kontakty_CustomInfo		With (NOLOCK) On SYSTEM_Kontakty_CustomInfo.ID_Kontakt = SYSTEM_Kontakty.ID 
	WHERE		DOKLADY.ID = " & DocumentID
                                ' Any other DocumentTypeToCheck value falls back to the same
                                ' contact query used when DocumentID is not positive.
                                Case Else
                                    ' The self-join on ID_Centraly supplies NazevFirmy from the
                                    ' head contact, and isnull turns a missing one into ''.
                                    ' UseStatText 0 means the Stat column is read as a country ID.
                                    ' Telefon, Fax, Mobil and Email are returned empty, so only
                                    ' the partner lookups further down can fill them.
                                    sqc.CommandText = "
	Select		isnull(Centrala.NazevFirmy, '')								NazevFirmy, 
				SYSTEM_Kontakty.NazevFirmy									NazevPobocky, 
				SYSTEM_Kontakty.Ulice										Ulice, 
				SYSTEM_Kontakty.Mesto										Mesto, 
				SYSTEM_Kontakty.PSC											PSC, 
				SYSTEM_Kontakty.Okres										Okres, 
				SYSTEM_Kontakty.Kraj										Kraj, 
				0 as							                            UseStatText, 
				'' as								                        StatText, 
				SYSTEM_Kontakty.Stat										StatID, 
				SYSTEM_Kontakty.ICO											ICO, 
				SYSTEM_Kontakty.DIC_2										DIC_2, 
				''															Telefon, 
				''															Fax, 
				''															Mobil, 
				''															Email, 
				SYSTEM_Kontakty.dpr_StaniceUrceni							dpr_StaniceUrceni, 
				SYSTEM_Kontakty_CustomInfo.Dodatkova_Informace_Doprava		RecipientTransportNote1, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote2			RecipientTransportNote2, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote3			RecipientTransportNote3, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote4			RecipientTransportNote4, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote5			RecipientTransportNote5, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote6			RecipientTransportNote6 
	FROM		SYSTEM_Kontakty					With (NOLOCK) 
	LEFT JOIN	SYSTEM_Kontakty	Centrala		With (NOLOCK) On Centrala.ID = SYSTEM_Kontakty.ID_Centraly  
	LEFT JOIN	SYSTEM_Kontakty_CustomInfo		With (NOLOCK) On SYSTEM_Kontakty_CustomInfo.ID_Kontakt = SYSTEM_Kontakty.ID 
	WHERE		SYSTEM_Kontakty.ID=" & If(RecipientID > 0, RecipientID, PartnerID)
                            End Select
                        Else
                            ' The text is identical to the Case Else query, so a change to one
                            ' must be made to both.
                            sqc.CommandText = "
	Select		isnull(Centrala.NazevFirmy, '')								NazevFirmy, 
				SYSTEM_Kontakty.NazevFirmy									NazevPobocky, 
				SYSTEM_Kontakty.Ulice										Ulice, 
				SYSTEM_Kontakty.Mesto										Mesto, 
				SYSTEM_Kontakty.PSC											PSC, 
				SYSTEM_Kontakty.Okres										Okres, 
				SYSTEM_Kontakty.Kraj										Kraj, 
				0 as							                            UseStatText, 
				'' as								                        StatText, 
				SYSTEM_Kontakty.Stat										StatID, 
				SYSTEM_Kontakty.ICO											ICO, 
				SYSTEM_Kontakty.DIC_2										DIC_2, 
				''															Telefon, 
				''															Fax, 
				''															Mobil, 
				''															Email, 
				SYSTEM_Kontakty.dpr_StaniceUrceni							dpr_StaniceUrceni, 
				SYSTEM_Kontakty_CustomInfo.Dodatkova_Informace_Doprava		RecipientTransportNote1, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote2			RecipientTransportNote2, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote3			RecipientTransportNote3, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote4			RecipientTransportNote4, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote5			RecipientTransportNote5, 
				SYSTEM_Kontakty_CustomInfo.RecipientTransportNote6			RecipientTransportNote6 
	FROM		SYSTEM_Kontakty					With (NOLOCK) 
	LEFT JOIN	SYSTEM_Kontakty	Centrala		With (NOLOCK) On Centrala.ID = SYSTEM_Kontakty.ID_Centraly  
	LEFT JOIN	SYSTEM_Kontakty_CustomInfo		With (NOLOCK) On SYSTEM_Kontakty_CustomInfo.ID_Kontakt = SYSTEM_Kontakty.ID 
	WHERE		SYSTEM_Kontakty.ID=" & If(RecipientID > 0, RecipientID, PartnerID)

                        End If
                    End If

                    ' Only the first row is mapped. With no row the method returns an empty
                    ' PrijemceInfo, not Nothing.
                    If sqc.Read Then

                        With PrijemceInfo
                            ' Nazev takes the NazevPobocky column, which is the branch-style name
                            ' in every query.
                            .Nazev = sqc.Reader("NazevPobocky").ToString.Trim
                            .Ulice = sqc.Reader("Ulice").ToString.Trim
                            .Mesto = sqc.Reader("Mesto").ToString.Trim
                            ' Inner spaces are removed as well as outer ones, so "123 45" is
                            ' stored as "12345".
                            .PSC = sqc.Reader("PSC", "").ToString.Trim.Replace(" ", "")
                            .Okres = sqc.Reader("Okres").ToString.Trim
                            .Kraj = sqc.Reader("Kraj").ToString.Trim
                            ' Only the contact queries produce 0 here. The inter-branch and
                            ' document queries send 1, which routes them to the text lookup.
                            Dim UseStatText As Integer = sqc.Reader("UseStatText").ToString.ToInt32(-1)
                            If UseStatText = 0 Then
                                ' In the ID path, the country ID goes straight into GetItem to
                                ' fetch item 3 as the abbreviation, and StatID is stored as read.
                                .StatZkratka = List.GetItem(sqc.Reader("StatID").ToString.ToInt32(-1), 3)
                                .StatID = sqc.Reader("StatID").ToString.ToInt32(-1)
                            Else
                                ' In the text path, the country name is matched exactly against
                                ' the Staty list to obtain StatID. The abbreviation must be
                                ' fetched after this line because it is read from .StatID.
                                .StatID = List.FindItem(ListType.Staty, sqc.Reader("StatText").ToString.Trim, TextSearchDirection.Exact, 1)
                                .StatZkratka = List.GetItem(.StatID, 3)
                            End If
                            .ICO = sqc.Reader("ICO").ToString.Trim
                            .DIC = sqc.Reader("DIC_2").ToString.Trim
                            .Telefon = sqc.Reader("Telefon").ToString.Trim
                            .Fax = sqc.Reader("Fax").ToString.Trim
                            .Mobil = sqc.Reader("Mobil").ToString.Trim
                            .Email = sqc.Reader("Email").ToString.Trim
                            .StaniceUrceni = sqc.Reader("dpr_StaniceUrceni").ToString.Trim

                            .RecipientTransportNote1 = sqc.Reader("RecipientTransportNote1").ToString.Trim
                            .RecipientTransportNote2 = sqc.Reader("RecipientTransportNote2").ToString.Trim
                            .RecipientTransportNote3 = sqc.Reader("RecipientTransportNote3").ToString.Trim
                            .RecipientTransportNote4 = sqc.Reader("RecipientTransportNote4").ToString.Trim
                            .RecipientTransportNote5 = sqc.Reader("RecipientTransportNote5").ToString.Trim
                            .RecipientTransportNote6 = sqc.Reader("RecipientTransportNote6").ToString.Trim
                            ' Partner contact fallbacks apply only outside inter-branch mode.
                            ' Inter-branch rows keep whatever the branch row holds.
                            If IsInterBranch = False Then

                                ' A RecipientID of -2 is treated as a branch, the same as a
                                ' subsidiary. Because Or does not short-circuit, IsSubsidiary is
                                ' still called when RecipientID is -2.
                                If RecipientID = -2 Or Partners.Partner.Subsidiary.IsSubsidiary(RecipientID) Then
                                    .JeProvozovna = True
                                End If
                                ' First fallback tier: the recipient's own contact values, used
                                ' only for a positive RecipientID and only where the query left
                                ' the field empty.
                                If .Telefon.Length = 0 And RecipientID > 0 Then
                                    .Telefon = Partners.Partner.KontaktTelefon(RecipientID)
                                End If
                                If .Mobil.Length = 0 And RecipientID > 0 Then
                                    .Mobil = Partners.Partner.KontaktMobil(RecipientID)
                                End If
                                If .Email.Length = 0 And RecipientID > 0 Then
                                    .Email = Partners.Partner.KontaktEmail(RecipientID)
                                End If
                                If .Fax.Length = 0 And RecipientID > 0 Then
                                    .Fax = Partners.Partner.KontaktFax(RecipientID)
                                End If

                                ' Second tier, for branches only: fields still empty take the
                                ' partner's contact values. Running this after the recipient tier
                                ' lets recipient values win when both exist.
                                If .JeProvozovna Then
                                    If .Telefon.Length = 0 Then .Telefon = Partners.Partner.KontaktTelefon(PartnerID)
                                    If .Mobil.Length = 0 Then .Mobil = Partners.Partner.KontaktMobil(PartnerID)
                                    If .Email.Length = 0 Then .Email = Partners.Partner.KontaktEmail(PartnerID)
                                    If .Fax.Length = 0 Then .Fax = Partners.Partner.KontaktFax(PartnerID)
                                End If
                            End If

                            ' Formatting runs after both fallback tiers, so fetched numbers are
                            ' formatted too. It uses the StatID resolved above, which may be -1
                            ' when no country matched.
                            .Telefon = CountryList.FormatPhoneNumber(.Telefon, .StatID)
                            .Mobil = CountryList.FormatPhoneNumber(.Mobil, .StatID)
                            ' Email is not validated, only stripped of every space.
                            .Email = .Email.Replace(" ", "")
                            .Fax = CountryList.FormatPhoneNumber(.Fax, .StatID)
                        End With

                        Return PrijemceInfo
                    Else
                        Return New PrijemceInfo
                    End If
                Catch ex As Exception
                    ' Any failure, including the query, parsing or a partner lookup, is logged and
                    ' produces the same empty result as a missing row. Callers cannot tell the two
                    ' cases apart.
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return New PrijemceInfo
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Returns ID_Doprava of the DOPRAVA_NakladoveListy row whose ID is IDNakList. Both the -1
        ''' passed to ScalarInt32 and the catch block give -1 when no value is obtained.
        ''' </summary>
        Public Shared Function TestOrigDoprava(ByVal IDNakList As Integer) As Integer
            Using sqc As New SQLCommand
                Try
                    ' The ID is an Integer concatenated into the SQL text, so the text can hold
                    ' only digits and a sign.
                    sqc.CommandText = "Select ID_Doprava from DOPRAVA_NakladoveListy With (NOLOCK) WHERE ID=" & IDNakList
                    Return sqc.ScalarInt32(-1)
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Returns Zeme_Cislo from DOPRAVA_Routen_Zeme for a two-letter country code, or "" after
        ''' an exception. The query text uses only KodZeme.
        ''' </summary>
        Public Shared Function GetRouten_CisloZeme(ByVal KodZeme As String, ByVal IDDoprava As Integer) As String
            Using sqc As New SQLCommand
                Try
                    ' The two-argument If turns a Nothing from NxNormalize into "". Doubling
                    ' single quotes keeps a quote in the code inside the SQL literal. Since LIKE
                    ' is used, a % or _ in the code acts as a wildcard; without one, the match is
                    ' by equality under the column's collation.
                    sqc.CommandText = "Select Zeme_Cislo FROM DOPRAVA_Routen_Zeme With (NOLOCK) WHERE Zeme_Kod2 Like '" & If(NxNormalize(KodZeme), "").Replace("'", "''") & "' "
                    ' When several rows match, ScalarString yields the value from the first row
                    ' the server returns, and no order is specified.
                    Return sqc.ScalarString
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return ""
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Returns Kod_Dopravy of the DOPRAVA_CIS_SeznamDoprav row whose ID is IDDoprava, or ""
        ''' after a logged exception.
        ''' </summary>
        Public Shared Function GetRouten_KodDopravy(ByVal IDDoprava As Integer) As String
            Using sqc As New SQLCommand
                Try
                    sqc.CommandText = "SELECT Kod_Dopravy FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                    Return sqc.ScalarString
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return ""
                End Try
            End Using
        End Function

#End Region

    End Class

End Namespace
