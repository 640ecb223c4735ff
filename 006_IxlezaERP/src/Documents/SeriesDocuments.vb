' Document types passed to ISeries.SelectSerie. The largest value, PrikazKJizde 999253677, still
' fits the default Integer type. No member is 0, so an unset variable matches none, not _NA (-1).
Namespace Documents
Public Enum SeriesDocuments
  _NA = -1

  Objednavka_Odberatel = 6

	Objednavka_Dodavatel = 3007

  PD_DodaciList = 22
  PD_ZalohovaFaktura = 3

  ''' <summary>
  ''' Each PD foreign variant is 10 higher than its base, e.g. PD_Faktura 700071 and
  ''' PD_Faktura_Zahranicni 700081.
  ''' </summary>
  PD_Faktura = 700071
  PD_Faktura_Zahranicni = 700081

  PD_Dobropis = 700073
  PD_Dobropis_Zahranicni = 700083

  PD_Paragon = 700072
  PD_Paragon_Zahranicni = 700082

  ''' <summary>
  ''' Each VD _Zahranicni member is its base value with a 1 appended, e.g. 3002 and 30021.
  ''' VD_Faktura_Za_Body appends 2 instead (30022).
  ''' </summary>
  VD_Faktura = 3002
  VD_Faktura_Zahranicni = 30021

  VD_ZalohovaFaktura = 3003
  VD_ZalohovaFaktura_Zahranicni = 30031

  VD_Paragon = 3004
  VD_Paragon_Zahranicni = 30041

  VD_Dobropis = 3005
  VD_Dobropis_Zahranicni = 30051

  VD_Faktura_Za_Body = 30022

  'other branches
  VDS_Faktura = 903002
  ''' <summary>
  ''' The VDS members and SDS_Vydejka add 900000 to a base value, e.g. VD_Paragon 3004 becomes
  ''' 903004.
  ''' </summary>
  VDS_Paragon = 903004
  VDS_Dobropis = 903005

  SDS_Vydejka = 903000

  SD_Prijemka = 1
  SD_Vydejka = 3000
  SD_Prevod = 4000

  Reklamace_Odberatel = 15
	Reklamace_Dodavatel = 1500

	ZpetnyList_Odberatel = 17

  doklad_PokladniPrijmovy = 9901
	''' <summary>
	''' Each PG member appends 9 to its match, e.g. 9901 to 99019 and 99011 to 990119.
	''' </summary>
	doklad_PokladniPrijmovyPG = 99019
  doklad_PokladniPrijmovy_Zahranicni = 99011
	doklad_PokladniPrijmovy_ZahranicniPG = 990119

	doklad_PokladniVydajovy = 9902
	doklad_PokladniVydajovyPG = 99029
  doklad_PokladniVydajovy_Zahranicni = 99021
	doklad_PokladniVydajovy_ZahranicniPG = 990219

	doklad_Zapocet = 15551
  Smlouva = 11011
	Factoring = 15559
	Pohledavka = 15561
	VyuctVymahaniPohledevek = 9771199
	doklad_interni = 99900091

  majetek = 99001

  ''' <summary>
  ''' Likvidační protokol majetku
  ''' </summary>
  majetek_LikvidacniProtokol = 9900010

  Zasilka_Odberateli = 978001
  Zasilka_Dodavateli = 978002

  ''' <summary>
  ''' Sanitance IN
  ''' </summary>
  NakladovyList = 800001

  ''' <summary>
  ''' Sanitance OUT
  ''' </summary>
  Manifest = 800002


  NabidkaOdberateli = 110003
  NabidkaDodavatele = 110006
  PoptavkaOdberatele = 110002
  PoptavkaDodavateli = 110005

  ObchodniPripad = 100301

  ''' <summary>
  ''' Příkaz k jízdě dle prohlášení jednatele
  ''' </summary>
  PrikazKJizde = 999253677

End Enum
End Namespace
