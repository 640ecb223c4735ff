Imports Ixleza.ERP.BusinessCases

Namespace BusinessCases

	''' <summary>
	''' Shared lookups that resolve the business case linked to documents or contacts.
	''' </summary>
	Public Class BusinessCase

		''' <summary>
		''' vrací číslo případu pro zadané ID nabídky/objednávky/poptávky/přijetí na závoz/výdejky dodaného zboží jinému odběrateli/Převodky
		''' </summary>
		Public Shared Function GetIDPripadu(ID As Integer, Typ As TypVazby) As Integer
			Using Command As New ElvaLia.SQLClient.SQLCommand
				' Several link types read the same table, either a header table or an item table,
				' so the ID must belong to the table that matches Typ.
				Select Case Typ
					Case TypVazby.PoptavkaOdberatele
						Command.CommandText = "SELECT ID_Pripad FROM POPTAVKY with (nolock) WHERE ID=" & ID

					Case TypVazby.PoptavkaOdberatelePolozka
						Command.CommandText = "SELECT ID_Pripad FROM POPTAVKY_Polozky with (nolock) WHERE ID=" & ID

					Case TypVazby.PoptavkaDodavateli
						Command.CommandText = "SELECT ID_Pripad FROM POPTAVKY with (nolock) WHERE ID=" & ID

					Case TypVazby.NabidkaDodavatele
						Command.CommandText = "SELECT ID_Pripad FROM NABIDKY with (nolock) WHERE ID=" & ID

					Case TypVazby.NabidkaDodavatelePolozka
						Command.CommandText = "SELECT ID_Pripad FROM NABIDKY_Polozky with (nolock) WHERE ID=" & ID

					Case TypVazby.ObjednavkaOdberatele
						Command.CommandText = "SELECT ID_Pripad FROM OBJEDNAVKY with (nolock) WHERE ID=" & ID

					Case TypVazby.ObjednavkaOdberatelePolozka
						Command.CommandText = "SELECT ID_Pripad FROM OBJEDNAVKY_Polozky with (nolock) WHERE ID=" & ID

					Case TypVazby.ObjednavkaDodavateliPolozkaNeprima
						Command.CommandText = "SELECT ID_Pripad FROM OBJEDNAVKY_Polozky with (nolock) WHERE ID=" & ID

					Case TypVazby.Prijemka
						Command.CommandText = "SELECT ID_Pripad FROM DOKLADY_Prijemky with (nolock) WHERE ID=" & ID

					Case TypVazby.PrijemkaPolozka
						Command.CommandText = "SELECT ID_Pripad FROM DOKLADY_Polozky with (nolock) WHERE ID=" & ID

					Case TypVazby.PrijatyDodaciListPolozka
						Command.CommandText = "SELECT ID_Pripad FROM DOKLADY_Polozky with (nolock) WHERE ID=" & ID

					Case TypVazby.VydanaFaktura
						Command.CommandText = "SELECT ID_Pripad FROM DOKLADY with (nolock) WHERE ID=" & ID

					Case TypVazby.VydanaFakturaPolozka
						Command.CommandText = "SELECT ID_Pripad FROM DOKLADY_Polozky with (nolock) WHERE ID=" & ID

					Case TypVazby.NakladovyList
						Command.CommandText = "SELECT ID_Pripad FROM DOPRAVA_NakladoveListy with (nolock) WHERE ID=" & ID

					Case TypVazby.Smlouva
						Command.CommandText = "SELECT ID_Pripad FROM SMLOUVY with (nolock) WHERE ID=" & ID

					Case TypVazby.ReklamaceOdberatele
						Command.CommandText = "SELECT ID_Pripad FROM REKLAMACE with (nolock) WHERE ID=" & ID

					Case TypVazby.ReklamaceDodavateli
						Command.CommandText = "SELECT ID_Pripad FROM REKLAMACE with (nolock) WHERE ID=" & ID

					Case TypVazby.VraceniOdberatelem
						Command.CommandText = "SELECT ID_Pripad FROM VRACENKY_Polozky with (nolock) WHERE ID=" & ID

					Case TypVazby.VraceniDodavateli
						Command.CommandText = "SELECT ID_Pripad FROM VRACENKY_Polozky with (nolock) WHERE ID=" & ID

					' Link types not listed here return -1 without running a query.
					Case Else
						Return -1
				End Select

				' The fallback of -1 matches the value Case Else returns when there is no case.
				Return Command.ScalarInt32(-1)
			End Using
		End Function

		''' <summary>
		''' Vrací ID případu aktivního na zadaný kontakt s daným stavem.
		''' </summary>
		''' <param name="IDKontakt">ID kontaktu, ke kterému případ patří.</param>
		''' <param name="IDStav">Stav, ve kterém je hledáný případ.</param>
		''' <param name="Vyber">Určí, jaké stavy mohou být použity pro vyhledání | PouzePresnyStav: vybere pouze případ v požadovaném stavu - testuje rovnost | PrvniPred: vybere první případ ve stavu menším nebo rovným požadovanému | PosledniPred: vybere poslední případ ve stavu menším nebo rovným požadovanému | PrvniPo: vybere první případ ve stavu větším rovným požadovanému | PosledniPo: vybere poslední případ ve stavu větším nebo rovným požadovanému </param>
		''' <returns>ID případu.</returns>
		Public Shared Function GetIDPripadu(IDKontakt As Integer, IDStav As StavPripadu, Vyber As TypVyberuStavu) As Integer
			Using Command As New ElvaLia.SQLClient.SQLCommand
				Select Case Vyber
					Case TypVyberuStavu.PouzePresnyStav
						' This can match several cases, and with no ORDER BY it is not fixed which
						' ID comes first.
						Command.CommandText = "SELECT ID FROM PRIPADY with (nolock) WHERE ID_Stav=" & IDStav & " AND IDKontakt=" & IDKontakt & " "
					Case TypVyberuStavu.PrvniPred
						' First and last here mean the lowest and highest case ID among the
						' matches, not the case whose state is closest. The aggregate returns one
						' NULL row when nothing matches.
						Command.CommandText = "SELECT min(ID) as ID FROM PRIPADY with (nolock) WHERE ID_Stav<=" & IDStav & " AND IDKontakt=" & IDKontakt & " "
					Case TypVyberuStavu.PosledniPred
						Command.CommandText = "SELECT max(ID) as ID FROM PRIPADY with (nolock) WHERE ID_Stav<=" & IDStav & " AND IDKontakt=" & IDKontakt & " "
					Case TypVyberuStavu.PrvniPo
						Command.CommandText = "SELECT min(ID) as ID FROM PRIPADY with (nolock) WHERE ID_Stav>=" & IDStav & " AND IDKontakt=" & IDKontakt & " "
					Case TypVyberuStavu.PosledniPo
						Command.CommandText = "SELECT max(ID) as ID FROM PRIPADY with (nolock) WHERE ID_Stav>=" & IDStav & " AND IDKontakt=" & IDKontakt & " "
				End Select

				Return Command.ScalarInt32(-1)
			End Using
		End Function

	End Class

End Namespace
