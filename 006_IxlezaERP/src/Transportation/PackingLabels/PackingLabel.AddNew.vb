' Creates or refreshes one packing label row in DOPRAVA_NakladoveListy for an order, delivery note
' or document, and returns that row's ID or -1. AddNew first looks for an existing label with
' ExistujeNakladovyList. If there is none, it adds an empty row with Database.Table.AddRow. It
' then builds one UPDATE that fills the recipient, sender, cash-on-delivery, routing and barcode
' columns from the options, PrijemceInfo, DopravaInfo and the per-transport values read by
' zl_Get_Udaj_Dynamicky. The barcode number SPS comes from a number series for a new row or a
' changed transport, and new rows also pass it through a carrier-specific formatter. After the
' UPDATE, the PPL_MyAPI and DPD_GeoAPI formats get extra settings, and InsertItemsIntoPackingLabel
' adds the document's items.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils

Namespace Transportation.PackingLabels
Partial Public Class PackingLabel
    Inherits Ixleza.ElvaLia.UIBase(Of IPackingLabel)

    ''' <summary>
    ''' Returns the label's row ID. It returns -1 when no number series is found, when the series
    ''' has run out, or when any exception is caught. On the two series failures, a row added during
    ''' this call is deleted. On an exception the method only logs and returns -1.
    ''' </summary>
    Public Shared Function AddNew(Options As CreateOptions) As Long
        ' The command gathers the two NVarChar parameters added while the statement is built and
        ' then runs that statement. Using disposes it on every exit path, including the early
        ' Return -1 branches.
        Using c As New SQLCommand
            Try
                Dim ExistingID As Integer = -1
                Dim IsNew As Boolean = False
                ' A negative result is treated as "no label exists yet for this document and
                ' type". A non-negative ID means the existing row is rebuilt in place, so calling
                ' AddNew twice for the same document does not create a second label.
                ExistingID = ExistujeNakladovyList(Options.DocumentID, Options.DocumentTypeToCheck)

                If ExistingID < 0 Then
                    ' The empty row is inserted first so the single UPDATE below can fill it by
                    ' ID. IsNew records this so the failure paths can remove the row, and so that
                    ' only a new row gets a Ciselna_Rada value and carrier barcode formatting.
                    ExistingID = Database.Table.AddRow("DOPRAVA_NakladoveListy")
                    IsNew = True
                End If

                Dim str As New System.Text.StringBuilder
                Dim SPS As String = ""
                Dim IDCiselnaRada As Integer = -1

                ' Recipient data is loaded once and reused for the address columns, the series
                ' lookup (StatID), delivery routing (StatZkratka, PSC) and the RT_EAN_B composite.
                Dim PrijemceInfo As PrijemceInfo = GetPrijemceInfo(Options.IsInterbranch, Options.PartnerID, Options.PartnerBranchID, Options.DocumentID, Options.DocumentTypeToCheck)

                ' Every fragment appended below ends with a comma, except the ID_Pripad fragment,
                ' which is followed directly by the WHERE clause. A new column must be added
                ' before the ID_Pripad switch and must end with ", ".
                str.Append("UPDATE DOPRAVA_NakladoveListy " & " SET ")

                str.Append("SystemBranchID = " & Options.SystemBranchID & ", ")
                str.Append("WarehouseID = " & Options.WarehouseID & ", ")
                str.Append("PackingLabelType = " & Options.PackingLabelType & ", ")
                ' ManifestID is set to -1 on every call. Rebuilding an existing label therefore
                ' detaches it from any manifest it was on.
                str.Append("ManifestID = -1, ")
                str.Append("IsInterBranch = " & If(Options.IsInterbranch, 1, 0) & ", ")

                str.Append("ID_Doprava=" & Options.TransportID & ", ")
                str.Append("ID_Poddoprava=" & Options.SubTransportID & ", ")

                ' Only the ID column that matches the document type is written. For an order,
                ' ID_Objednavka gets the document ID only when PackSeparately is set, and -1
                ' otherwise. _Nothing and any other type write none of these three columns, so the
                ' existing values stay on a rebuilt row.
                Select Case Options.DocumentTypeToCheck
                    Case DocumentTypeToCheck.Order
                        str.Append("ID_Objednavka=" & If(Options.PackSeparately, Options.DocumentID, -1) & ", ")
                    Case DocumentTypeToCheck.DeliveryNote
                        str.Append("ID_DodaciList=" & Options.DocumentID & ", ")
                    Case DocumentTypeToCheck.Document
                        str.Append("ID_Doklad=" & Options.DocumentID & ", ")
                End Select

                ' The issue date comes from the database server clock and is reset on every call,
                ' including refreshes of an existing label.
                str.Append("Datum_Vystaveni=getdate(), ")
                If IsNew Then
                    ' Ciselna_Rada is written only for a new row, so a rebuilt label keeps its
                    ' number. The number is taken for the session built from the options' branch
                    ' and warehouse and is cut to 25 characters.
                    str.Append("Ciselna_Rada='" & Strings.CorrectSQLString(Documents.Series.GetFinal(New Session(Options.SystemBranchID, Options.WarehouseID), Documents.SeriesDocuments.NakladovyList).Number, 25) & "', ")
                End If

                ' When GetEANStaticByBarCode is true for the transport, this whole block is
                ' skipped. SPS then reaches the carrier formatting below as an empty string.
                If Not Transport.GetEANStaticByBarCode(Options.TransportID) Then
                    ' A fresh number is drawn for a new row, or when TestOrigDoprava returns a
                    ' transport different from the one now requested. Otherwise the number already
                    ' stored on the row is reused in the Else branch.
                    If IsNew Or (TestOrigDoprava(ExistingID) <> Options.TransportID) Then
                        ' The series is chosen by the transport and the recipient's StatID. A
                        ' result of -1 aborts with a message before any UPDATE has run.
                        IDCiselnaRada = CiselneRady.GetCiselnaRadaID(Options.TransportID, PrijemceInfo.StatID)
                        If IDCiselnaRada = -1 Then
                            UI.MsgBoxInformation("Nepodařilo se najít číselnou řadu dopravy. Zkontrolujte prosím nastavení!")
                            ' Only a row added in this call is deleted. An existing label is left
                            ' as it was, because nothing has been written to it yet.
                            If IsNew Then Database.Table.DeleteRow("DOPRAVA_NakladoveListy", ExistingID)
                            Return -1
                        End If

                        ' The series state is evaluated again in each condition and in the warning
                        ' text. -1 means continue silently. A positive count, for example 5, shows
                        ' a warning that 5 documents remain and still takes a number. 0 aborts.
                        ' Any other negative value matches no branch and leaves SPS empty without
                        ' a message.
                        If CiselneRady.TestCiselnaRada(IDCiselnaRada) = -1 Then
                            SPS = CiselneRady.GetEANDynamic(IDCiselnaRada)
                        ElseIf CiselneRady.TestCiselnaRada(IDCiselnaRada) > 0 Then
                            UI.MsgBoxExclamation("Upozornění...!!!" & vbNewLine & "Do vypršení číselné řady : " & CiselneRady.CiselnaRadaNazev(IDCiselnaRada) & " zbývá " & CiselneRady.TestCiselnaRada(IDCiselnaRada) & " dokumentů")
                            SPS = CiselneRady.GetEANDynamic(IDCiselnaRada)
                        ElseIf CiselneRady.TestCiselnaRada(IDCiselnaRada) = 0 Then
                            UI.MsgBoxExclamation("Upozornění...!!!" & vbNewLine & "Číselná řada : " & CiselneRady.CiselnaRadaNazev(IDCiselnaRada) & " vypršela. ")
                            ' As with the missing series, only a row created in this call is
                            ' removed before returning -1.
                            If IsNew Then Database.Table.DeleteRow("DOPRAVA_NakladoveListy", ExistingID)
                            Return -1
                        End If
                    Else
                        ' Reuses the dynamic barcode already stored on the existing row, so
                        ' rebuilding a label with the same transport keeps its tracking number.
                        SPS = EANDynamic(ExistingID)
                    End If
                End If

                ' DopravaInfo supplies the static barcode, the pickup place name and the data
                ' format. The data format drives the formatting switch below and four later
                ' switches.
                Dim DopravaInfo As DopravaInfo = GetDopravaInfo(Options.TransportID, Options.SubTransportID)

                If IsNew Then
                    ' On a new row with no static barcode configured, the dynamic number also
                    ' becomes the static one, so EAN_Static is not written empty.
                    If DopravaInfo.CarovyKodStatic.Length = 0 Then DopravaInfo.CarovyKodStatic = SPS

                    ' Only GLS_API and the two CzechPost formats change SPS. The other listed
                    ' formats, and any format not listed, keep it as drawn. An existing row skips
                    ' this switch, so its SPS is written unformatted, whether it was reused or
                    ' newly drawn after a transport change.
                    Select Case DopravaInfo.DataFormatType
                        Case ElvaLia.Transportation.DopravciDataFormat.ParcelCelz
                            SPS = SPS

                        Case ElvaLia.Transportation.DopravciDataFormat.GLS_API
                            SPS = GLS.GLS.GetGLSBarcode(SPS).Barcode

                        Case ElvaLia.Transportation.DopravciDataFormat.CzechPost_DR
                            SPS = Transport.CzechPost_DR.GetCzechPostBarCode(Options.TransportID, SPS)

                        Case ElvaLia.Transportation.DopravciDataFormat.CzechPost_EMS
                            SPS = Transport.CzechPost_EMS.GetCzechPostBarCode(Options.TransportID, SPS)

                        Case ElvaLia.Transportation.DopravciDataFormat.zasilkovna
                            SPS = SPS

                        Case ElvaLia.Transportation.DopravciDataFormat.GEIS_EDI
                            SPS = SPS

                        Case ElvaLia.Transportation.DopravciDataFormat.PPL_MyAPI
                            SPS = SPS

                    End Select

                End If

                ' The two barcode columns are passed as NVarChar parameters of 35 and 30
                ' characters. The other text columns are inlined as quoted literals through
                ' CorrectSQLString, with a length limit per column.
                str.Append("EAN_Dynamic=" & c.AddParameter("@EAN_Dynamic", System.Data.SqlDbType.NVarChar, SPS, 35) & ", ")
                str.Append("EAN_Static=" & c.AddParameter("@EAN_Static", System.Data.SqlDbType.NVarChar, DopravaInfo.CarovyKodStatic, 30) & ", ")

                str.Append("Poznamka_1='" & Strings.CorrectSQLString(Options.Note.Trim, 250) & "', ")
                ' Poznamka_2 holds the pickup place name from DopravaInfo rather than a user note.
                str.Append("Poznamka_2='" & Strings.CorrectSQLString(DopravaInfo.PickupPlaceName, 250) & "', ")
                ' Poznamka_3 and Poznamka_4 are cleared on every call.
                str.Append("Poznamka_3='',")
                str.Append("Poznamka_4='', ")
                ' ID_Partner and ID_Prijemce are written straight from the options. The address
                ' text below comes from PrijemceInfo.
                str.Append("ID_Partner=" & Options.PartnerID & ", ")
                str.Append("ID_Prijemce=" & Options.PartnerBranchID & ", ")

                str.Append("Prijemce_NazevFirmy='" & Strings.CorrectSQLString(PrijemceInfo.Nazev, 140) & "', ")
                str.Append("Prijemce_Ulice='" & Strings.CorrectSQLString(PrijemceInfo.Ulice, 100) & "', ")
                str.Append("Prijemce_Mesto='" & Strings.CorrectSQLString(PrijemceInfo.Mesto, 140) & "', ")
                str.Append("Prijemce_PSC='" & Strings.CorrectSQLString(PrijemceInfo.PSC, 10) & "', ")
                str.Append("Prijemce_Okres='" & Strings.CorrectSQLString(PrijemceInfo.Okres, 50) & "', ")
                str.Append("Prijemce_Kraj='" & Strings.CorrectSQLString(PrijemceInfo.Kraj, 30) & "', ")
                ' The country name is looked up from StatID through column 1 of
                ' General.List.GetItem. The abbreviation on the next line is taken from
                ' PrijemceInfo directly.
                str.Append("Prijemce_Stat='" & Strings.CorrectSQLString(General.List.GetItem(PrijemceInfo.StatID, 1), 50) & "', ")
                str.Append("Prijemce_Stat_Zkratka='" & Strings.CorrectSQLString(PrijemceInfo.StatZkratka, 10) & "', ")

                str.Append("Prijemce_Telefon='" & Strings.CorrectSQLString(PrijemceInfo.Telefon, 30) & "', ")
                str.Append("Prijemce_Fax='" & Strings.CorrectSQLString(PrijemceInfo.Fax, 30) & "', ")
                str.Append("Prijemce_Mobil='" & Strings.CorrectSQLString(PrijemceInfo.Mobil, 30) & "', ")
                str.Append("Prijemce_Email='" & Strings.CorrectSQLString(PrijemceInfo.Email, 60) & "', ")
                str.Append("Prijemce_ICO='" & Strings.CorrectSQLString(PrijemceInfo.ICO, 20) & "', ")
                str.Append("Prijemce_DIC='" & Strings.CorrectSQLString(PrijemceInfo.DIC, 20) & "',")

                str.Append("Stanice_Urceni='" & Strings.CorrectSQLString(PrijemceInfo.StaniceUrceni, 50) & "', ")
                str.Append("RecipientTransportNote1='" & Strings.CorrectSQLString(PrijemceInfo.RecipientTransportNote1, 50) & "', ")
                str.Append("RecipientTransportNote2='" & Strings.CorrectSQLString(PrijemceInfo.RecipientTransportNote2, 50) & "', ")
                str.Append("RecipientTransportNote3='" & Strings.CorrectSQLString(PrijemceInfo.RecipientTransportNote3, 50) & "', ")
                str.Append("RecipientTransportNote4='" & Strings.CorrectSQLString(PrijemceInfo.RecipientTransportNote4, 50) & "', ")
                str.Append("RecipientTransportNote5='" & Strings.CorrectSQLString(PrijemceInfo.RecipientTransportNote5, 50) & "', ")
                str.Append("RecipientTransportNote6='" & Strings.CorrectSQLString(PrijemceInfo.RecipientTransportNote6, 50) & "', ")

                Dim Odesilatel As Partners.Adresa = Nothing
                ' A global output setting chooses the sender address: either the system branch's
                ' own address or its headquarters address.
                If Config.Configuration(Of Config.Global.Documents.Output).O.PackingLabelSenderInfoBySystemBranch Then
                    Odesilatel = Company.Branch.Address(Options.SystemBranchID)
                Else
                    Odesilatel = Company.Branch.HeadquartersAddress(Options.SystemBranchID)
                End If

                ' ID_Odesilatel comes from the current session's IDProvozovna, not from
                ' Options.SystemBranchID, which chose the address fields.
                str.Append("ID_Odesilatel=" & Session.Info.IDProvozovna & ", ")
                str.Append("Odesilatel_NazevFirmy='" & Strings.CorrectSQLString(Odesilatel.Nazev, 140) & "', ")
                str.Append("Odesilatel_Ulice='" & Strings.CorrectSQLString(Odesilatel.AdrUlice, 100) & "', ")
                str.Append("Odesilatel_Mesto='" & Strings.CorrectSQLString(Odesilatel.AdrMesto, 140) & "', ")
                ' The postal code is trimmed, converted to an integer and reformatted with a space
                ' before the last two digits. For example, "11000" becomes "110 00".
                str.Append("Odesilatel_PSC='" & Strings.CorrectSQLString(Odesilatel.AdrPSC.Trim.ToInt32.ToString("### ##"), 10) & "', ")
                str.Append("Odesilatel_Okres='" & Strings.CorrectSQLString(Odesilatel.AdrOkres, 60) & "', ")
                str.Append("Odesilatel_Stat='" & Strings.CorrectSQLString(Odesilatel.AdrStat, 30) & "', ")
                str.Append("Odesilatel_Stat_Zkratka='" & Strings.CorrectSQLString(Odesilatel.AdrStatZkratka, 10) & "', ")
                str.Append("Odesilatel_Telefon='" & Strings.CorrectSQLString(Odesilatel.AdrTelefon, 30) & "', ")
                str.Append("Odesilatel_Fax='" & Strings.CorrectSQLString(Odesilatel.AdrFax, 30) & "', ")
                str.Append("Odesilatel_Mobil='" & Strings.CorrectSQLString(Odesilatel.AdrMobil, 30) & "', ")
                str.Append("Odesilatel_Email='" & Strings.CorrectSQLString(Odesilatel.AdrEmail, 60) & "', ")
                str.Append("Odesilatel_ICO='" & Strings.CorrectSQLString(Odesilatel.ICO, 20) & "', ")
                str.Append("Odesilatel_DIC='" & Strings.CorrectSQLString(Odesilatel.DIC, 20) & "', ")

                ' zl_Get_Udaj_Dynamicky returns the transport's stored value for a named field.
                ' Each column below copies it, cut to that column's length.
                str.Append("Dorucit_Ve_Volno='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "Dorucit_Ve_Volno"), 20) & "', ")
                str.Append("Oznamit_Doruc_Odesilateli='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "Oznamit_Doruc_Odesilateli"), 20) & "', ")
                str.Append("Oznamit_Doruc_Prijemci='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "Oznamit_Doruc_Prijemci"), 20) & "', ")
                str.Append("Podaci_Posta='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "Podaci_Posta"), 50) & "', ")

                str.Append("TypObsahuZasilky='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "TypObsahuZasilky"), 30) & "', ")
                str.Append("PopisObsahuZasilky='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "PopisObsahuZasilky"), 110) & "', ")
                str.Append("DruhObalu='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "DruhObalu"), 20) & "', ")
                str.Append("DruhZasilky_MV='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "DruhZasilky_MV"), 20) & "', ")

                ' GEIS_EDI labels always get weight 1 as an unquoted number. Other formats copy
                ' the transport's stored Hmotnost_Zasilky text.
                Select Case DopravaInfo.DataFormatType
                    Case ElvaLia.Transportation.DopravciDataFormat.GEIS_EDI
                        str.Append("Hmotnost_Zasilky=1, ")
                    Case Else
                        str.Append("Hmotnost_Zasilky='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "Hmotnost_Zasilky"), 30) & "', ")
                End Select

                str.Append("Rozmer_X='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "Rozmer_X"), 10) & "', ")
                str.Append("Rozmer_Y='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "Rozmer_Y"), 10) & "', ")
                str.Append("Rozmer_Z='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "Rozmer_Z"), 10) & "', ")

                ' A nonzero option price wins. Otherwise the transport's stored Cena_Zasilky is
                ' used. Both are written with two decimals, for example 1250 becomes "1250.00".
                If Options.Price.ToString.ToInt32 <> 0 Then
                    str.Append("Cena_Zasilky='" & Strings.CorrectSQLString(Numeric.ToDouble(Options.Price).ToString("###0.00"), 20) & "', ")
                Else
                    str.Append("Cena_Zasilky='" & Strings.CorrectSQLString(Numeric.ToDouble(zl_Get_Udaj_Dynamicky(Options.TransportID, "Cena_Zasilky")).ToString("###0.00"), 20) & "', ")
                End If

                Dim StringPrice As String = ""

                ' With a nonzero PriceSlozenka, the same two-decimal string fills Slozenka_Castka,
                ' Dobirka_Castka_Hodnota and Dobirka_Castka. In the fallback branch, the slip
                ' amount comes from the stored Slozenka_Castka and the COD columns come from the
                ' stored Dobirka_Castka, so the two can differ.
                If Options.PriceSlozenka.ToString.ToInt32 <> 0 Then
                    StringPrice = Numeric.ToDouble(Options.PriceSlozenka).ToString("###0.00")
                    str.Append("Slozenka_Castka='" & Strings.CorrectSQLString(StringPrice, 20) & "', ")
                    ' Dobirka_Castka_Hodnota is the numeric column. It is written unquoted through
                    ' Numeric.ToSQLFormat, unlike its text twin Dobirka_Castka.
                    str.Append("Dobirka_Castka_Hodnota=" & Numeric.ToSQLFormat(Numeric.ToDouble(StringPrice)) & ", ")
                    str.Append("Dobirka_Castka='" & Strings.CorrectSQLString(StringPrice, 20) & "', ")
                Else
                    StringPrice = Numeric.ToDouble(zl_Get_Udaj_Dynamicky(Options.TransportID, "Slozenka_Castka")).ToString("###0.00")
                    str.Append("Slozenka_Castka='" & Strings.CorrectSQLString(StringPrice, 20) & "', ")
                    str.Append("Dobirka_Castka_Hodnota=" & Numeric.ToSQLFormat(CDbl(Numeric.ToDouble(zl_Get_Udaj_Dynamicky(Options.TransportID, "Dobirka_Castka")).ToString("###0.00"))) & ", ")
                    str.Append("Dobirka_Castka='" & Strings.CorrectSQLString(Numeric.ToDouble(zl_Get_Udaj_Dynamicky(Options.TransportID, "Dobirka_Castka")).ToString("###0.00"), 20) & "', ")
                End If

                Try
                    ' StringPrice always ends with two decimal digits, so the last two characters
                    ' are the fraction, for example "1250.50" gives "50". In the fallback branch
                    ' this reflects Slozenka_Castka, not Dobirka_Castka. The Catch writes '0' if
                    ' the substring fails.
                    str.Append("Dobirka_Castka_Hal='" & Strings.CorrectSQLString(StringPrice.Substring(StringPrice.Length - 2, 2)) & "', ")
                Catch
                    str.Append("Dobirka_Castka_Hal='0', ")
                End Try

                Try
                    ' The grouped whole amount is written only for delivery notes and documents.
                    ' Orders, _Nothing, and any conversion error all write '0.00'.
                    Select Case Options.DocumentTypeToCheck
                        Case DocumentTypeToCheck._Nothing
                            str.Append("Dobirka_Castka_Cela='0.00', ")
                        Case DocumentTypeToCheck.DeliveryNote
                            str.Append("Dobirka_Castka_Cela='" & Strings.CorrectSQLString(StringPrice.ToDouble.ToString("# ### ##0.00"), 20) & "', ")
                        Case DocumentTypeToCheck.Document
                            str.Append("Dobirka_Castka_Cela='" & Strings.CorrectSQLString(StringPrice.ToDouble.ToString("# ### ##0.00"), 20) & "', ")
                        Case Else
                            str.Append("Dobirka_Castka_Cela='0.00', ")
                    End Select
                Catch
                    str.Append("Dobirka_Castka_Cela='0.00', ")
                End Try

                ' The COD currency depends on the document type. A delivery note uses its
                ' IDMenaCizi, and a document uses the invoice amount's CurrencyForeignID. The name
                ' comes from column 2 of General.List, and other types get an empty name and -1.
                Select Case Options.DocumentTypeToCheck
                    Case DocumentTypeToCheck._Nothing
                        str.Append("Dobirka_Castka_Mena='', ")
                        str.Append("Dobirka_Castka_IDMena=-1, ")
                    Case DocumentTypeToCheck.DeliveryNote

                        str.Append("Dobirka_Castka_Mena='" & Strings.CorrectSQLString(General.List.GetItem(Documents.DeliveryNotes.Issued.DeliveryNote.IDMenaCizi(Options.DocumentID), 2), 20) & "', ")
                        str.Append("Dobirka_Castka_IDMena=" & Documents.DeliveryNotes.Issued.DeliveryNote.IDMenaCizi(Options.DocumentID) & ", ")
                    Case DocumentTypeToCheck.Document
                        Dim DocIDCurrency As Integer = Documents.Invoices.Issued.Invoice.GetAmount(Options.DocumentID).CurrencyForeignID
                        str.Append("Dobirka_Castka_Mena='" & Strings.CorrectSQLString(General.List.GetItem(DocIDCurrency, 2), 20) & "', ")
                        str.Append("Dobirka_Castka_IDMena=" & DocIDCurrency & ", ")
                    Case Else
                        str.Append("Dobirka_Castka_Mena='', ")
                        str.Append("Dobirka_Castka_IDMena=-1, ")
                End Select

                ' The variable symbol comes from the option or from the transport's stored value.
                ' Both pass through ExtractNumbers. The specific symbol below is only trimmed, and
                ' the stored fallback is not trimmed at all.
                If Options.VariableSymbol.Trim <> "" Then
                    str.Append("Slozenka_Variabil='" & Strings.CorrectSQLString(Options.VariableSymbol.ExtractNumbers(False).Trim, 30) & "', ")
                Else
                    str.Append("Slozenka_Variabil='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "Slozenka_Variabil").ExtractNumbers(False), 30) & "', ")
                End If

                If Options.SpecificSymbol.Trim <> "" Then
                    str.Append("Slozenka_Specificky='" & Strings.CorrectSQLString(Options.SpecificSymbol.Trim, 20) & "', ")
                Else
                    str.Append("Slozenka_Specificky='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "Slozenka_Specificky"), 20) & "', ")
                End If

                ' Package number and count are converted to integers and written unquoted.
                str.Append("Balik_Cislo=" & Options.PackageNumber.ToString.ToInt32 & ", ")
                str.Append("Balik_Pocet=" & Options.NumberOfPackages.ToString.ToInt32 & ", ")


                ' The amount in words uses the option's PriceSlozenka text when it is nonzero, and
                ' otherwise the stored Dobirka_Castka. In the fallback case it therefore follows
                ' the COD amount, while Dobirka_Castka_Hal follows the slip amount.
                str.Append("Dobirka_Slovy='" & Strings.CorrectSQLString(If(Options.PriceSlozenka.ToString.ToInt32 <> 0, Options.PriceSlozenka.ToString, Numeric.ToDouble(zl_Get_Udaj_Dynamicky(Options.TransportID, "Dobirka_Castka")).ToString).NumberToWord, 100) & "', ")

                str.Append("Slozenka_Ucet='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "Slozenka_Ucet"), 100) & "', ")
                str.Append("Slozenka_KodBanky='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "Slozenka_KodBanky"), 20) & "', ")
                str.Append("Slozenka_Kontantni='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "Slozenka_Kontantni"), 5) & "', ")
                str.Append("Slozenka_TR_Kod='" & Strings.CorrectSQLString(zl_Get_Udaj_Dynamicky(Options.TransportID, "Slozenka_TR_Kod"), 70) & "', ")


                ' Dete_Group is the client's current local date in the configured transportation
                ' date format. By contrast, Datum_Vystaveni uses the server's clock.
                str.Append("Dete_Group='" & Strings.CorrectSQLString(Date.Now.ToString(Config.Configuration(Of Config.Global.Localization.CountryOptions).O.TransportationDateFormat), 20) & "', ")

                ' Pickup routing: GEIS_EDI uses the transport's client number and the depot from
                ' the GEIS route lookup on the transport's pickup state and postal code. All other
                ' formats use the stored routing settings, and only they write RT_Kod_Zeme_Start.
                Select Case DopravaInfo.DataFormatType
                    Case ElvaLia.Transportation.DopravciDataFormat.GEIS_EDI
                        str.Append("RT_Trasa_Svoz='" & Strings.CorrectSQLString(Transport.ClientNumber(Options.TransportID), 50) & "', ")
                        str.Append("RT_Depo_Svoz='" & Strings.CorrectSQLString(GEIS.GEIS.GetRouten_Trasa(GEIS.GEIS.GEIS_SvozStat(Options.TransportID), GEIS.GEIS.GEIS_SvozPSC(Options.TransportID)).CisloDepa, 50) & "', ")
                    Case Else
                        Dim RoutingDetail As Config.SettingForDoprava.DopravaRoutingSettings = Config.SettingForDoprava.GetDopravaRoutingSettings(Options.TransportID)
                        str.Append("RT_Trasa_Svoz='" & Strings.CorrectSQLString(RoutingDetail.TrasaSvoz, 50) & "', ")
                        str.Append("RT_Depo_Svoz='" & Strings.CorrectSQLString(RoutingDetail.DepoSvoz, 50) & "', ")
                        str.Append("RT_Kod_Zeme_Start='" & Strings.CorrectSQLString(RoutingDetail.DepoSvozKodZeme, 50) & "', ")
                End Select

                Dim RTTrasa As String = ""
                Dim RTDepo As String = ""

                ' Delivery routing is looked up by the recipient's country abbreviation and postal
                ' code. Formats not listed here, such as the CzechPost ones or DPD_GeoAPI, leave
                ' both values empty.
                Select Case DopravaInfo.DataFormatType

                    Case ElvaLia.Transportation.DopravciDataFormat.ParcelCelz
                        RTTrasa = DPD.DPD.GetRouten_Trasa(PrijemceInfo.StatZkratka, PrijemceInfo.PSC)
                        RTDepo = DPD.DPD.GetRouten_Depo(PrijemceInfo.StatZkratka, PrijemceInfo.PSC)

                    Case ElvaLia.Transportation.DopravciDataFormat.GLS_API

                        Dim RouteInfo As GLS.GLS.GLSRouteDetail = GLS.GLS.GetGLSRouteDetail(PrijemceInfo.StatZkratka, PrijemceInfo.PSC)
                        RTTrasa = RouteInfo.Driver
                        RTDepo = RouteInfo.Depo

                    Case ElvaLia.Transportation.DopravciDataFormat.GEIS_EDI

                        Dim RouteInfo As GEIS.RouteData = GEIS.GEIS.GetRouten_Trasa(PrijemceInfo.StatZkratka, PrijemceInfo.PSC)
                        RTTrasa = RouteInfo.DorucovaciTrasa
                        RTDepo = RouteInfo.CisloDepa

                    Case ElvaLia.Transportation.DopravciDataFormat.zasilkovna
                        RTTrasa = ""
                        RTDepo = ""

                    Case ElvaLia.Transportation.DopravciDataFormat.PPL_MyAPI
                        RTTrasa = ""
                        RTDepo = ""

                End Select

                str.Append("RT_Trasa_Rozvoz='" & Strings.CorrectSQLString(RTTrasa, 50) & "', ")
                str.Append("RT_Depo_Rozvoz='" & Strings.CorrectSQLString(RTDepo, 50) & "', ")

                ' The destination country code and the transport code are kept in variables
                ' because RT_EAN_B below reuses them.
                Dim CodeCountryDest As String = GetRouten_CisloZeme(PrijemceInfo.StatZkratka, 1).Trim
                str.Append("RT_Kod_Zeme_Cil='" & Strings.CorrectSQLString(CodeCountryDest, 50) & "', ")

                Dim CodeDopravy As String = GetRouten_KodDopravy(Options.TransportID).Trim
                str.Append("RT_Kod_Dopravy='" & Strings.CorrectSQLString(CodeDopravy) & "', ")

                str.Append("RT_Kod_Dopravy_Text='" & Strings.CorrectSQLString(GetRouten_KodDopravyText(Options.TransportID), 10) & "', ")
                str.Append("RT_RoutenVersion='" & Strings.CorrectSQLString(GetRouten_Verze(1), 10) & "', ")

                ' RT_EAN_A stores SPS after any carrier formatting.
                str.Append("RT_EAN_A='" & Strings.CorrectSQLString(SPS, 50) & "', ")

                ' GEIS_EDI uses its own control character and reads three notification flags per
                ' recipient branch. Every other format uses a Modulo36 control character and
                ' zeroes the three GEIS flags.
                Select Case DopravaInfo.DataFormatType
                    Case ElvaLia.Transportation.DopravciDataFormat.GEIS_EDI
                        str.Append("RT_EAN_A_ControlChar='" & Strings.CorrectSQLString(GEIS.GEIS.GetTrackingNumberControlChar(SPS), 10) & "', ")
                        str.Append("GEIS_D12=" & If(GEIS.GEIS.GEIS_UseD12(Options.PartnerBranchID), 1, 0) & ", ")
                        str.Append("GEIS_SMSAvizo=" & If(GEIS.GEIS.GEIS_UseSMSAvizo(Options.PartnerBranchID), 1, 0) & ", ")
                        str.Append("GEIS_TelAvizo=" & If(GEIS.GEIS.GEIS_UseTelAvizo(Options.PartnerBranchID), 1, 0) & ", ")

                    Case Else
                        str.Append("RT_EAN_A_ControlChar='" & Strings.CorrectSQLString(SPS.GetControlChar(TypeExtensions.ControlCharType.Modulo36), 10) & "', ")
                        str.Append("GEIS_D12=0, ")
                        str.Append("GEIS_SMSAvizo=0, ")
                        str.Append("GEIS_TelAvizo=0, ")
                End Select

                ' RT_EAN_B joins the postal code left-padded with zeros to 7 characters, SPS, the
                ' transport code and the destination country code. For example, "11000", "123",
                ' "1" and "203" give "00110001231203". The stored value is cut to 50 characters,
                ' but the control character on the next line is computed from the full string.
                str.Append("RT_EAN_B='" & Strings.CorrectSQLString(PrijemceInfo.PSC.PadLeft(7, "0") & SPS & CodeDopravy & CodeCountryDest, 50) & "', ")
                str.Append("RT_EAN_B_ControlChar='" & Strings.CorrectSQLString((PrijemceInfo.PSC.PadLeft(7, "0") & SPS & CodeDopravy & CodeCountryDest).GetControlChar(TypeExtensions.ControlCharType.Modulo36), 10) & "', ")


                ' Saturday delivery is always cleared here. Carrier-specific options are written
                ' separately after the UPDATE.
                str.Append("Dorucit_Sobota=0, ")

                ' ID_Pripad is the business case linked to the document: the
                ' ObjednavkaOdberatelePolozka link for delivery notes, VydanaFaktura for
                ' documents, and null otherwise. This fragment has no trailing comma because WHERE
                ' follows it directly.
                Select Case Options.DocumentTypeToCheck
                    Case DocumentTypeToCheck._Nothing
                        str.Append("ID_Pripad=null ")
                    Case DocumentTypeToCheck.DeliveryNote
                        str.Append("ID_Pripad=" & BusinessCases.BusinessCase.GetIDPripadu(Options.DocumentID, BusinessCases.TypVazby.ObjednavkaOdberatelePolozka) & " ")
                    Case DocumentTypeToCheck.Document
                        str.Append("ID_Pripad=" & BusinessCases.BusinessCase.GetIDPripadu(Options.DocumentID, BusinessCases.TypVazby.VydanaFaktura) & " ")
                    Case Else
                        str.Append("ID_Pripad=null ")
                End Select

                str.Append("WHERE ID=" & ExistingID)

                ' All columns are set by one statement. If it throws, the Catch logs and returns
                ' -1, and the carrier settings and items are not written.
                c.CommandText = str.ToString
                c.ExecuteNonQuery()

                ' Carrier extras are stored against the row ID after the UPDATE. Their values come
                ' from the transport's XMLSettings for PPL_MyAPI or DPD_GeoAPI. Other formats add
                ' nothing here.
                Select Case DopravaInfo.DataFormatType
                    Case ElvaLia.Transportation.DopravciDataFormat.PPL_MyAPI
                        With PPL.PPL_MyAPI.XMLSettings(Options.TransportID)
                            PPL.PPL_MyAPI.AddPPLSettingsToPackingLabel(ExistingID, Options.TransportID, .PPLSluzba, .SobotniDoruceni, .VecerniDoruceni, .Pripojisteni)
                        End With
                    Case ElvaLia.Transportation.DopravciDataFormat.DPD_GeoAPI
                        With DPD.DPD_GeoAPI.XMLSettings(Options.TransportID)
                            DPD.DPD_GeoAPI.AddDPDSettingsToPackingLabel(ExistingID, Options.TransportID, .Notification, .AirExpress, .DPDPack, .DPDBox, .DPD10, .DPD12, .DPD18, .DPDGuarantee, .DPDEvening, .DPDPneu, .PaymentType)
                        End With
                End Select

                ' Items are added last, from the same document ID and type, for both new and
                ' rebuilt labels.
                InsertItemsIntoPackingLabel(ExistingID, Options.DocumentID, Options.DocumentTypeToCheck)

                Return ExistingID

            Catch ex As Exception
                ' The exception is logged with the current method.
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return -1
            End Try
        End Using
    End Function

End Class
End Namespace
