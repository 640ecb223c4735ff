' Builds a catalog of document series that maps each SeriesDocuments value to a record holding
' that value, a display name and a group label, with the name and label both passed through
' TranslateObject. SerieInfo is a small mutable record, and the shared SeriesDocumentsList
' function creates a new SortedList and new SerieInfo objects on every call. Because the texts are
' translated inside that call, the strings match whatever TranslateObject returns at that moment.
' Entries that belong together share a Group string only because they pass identical source text,
' and the list enumerates in key order, not in the order of the Add calls.
Imports Ixleza.ERP.Culture.Translation.Translator

Namespace Documents

    ''' <summary>
    ''' Describes one document series. ID repeats the key it is stored under in the catalog, so a
    ''' caller holding only the SerieInfo can still recover the series it describes.
    ''' </summary>
    Public Class SerieInfo

        ''' <summary>
        ''' Stores the three arguments exactly as given, with no validation. A Nothing name or group
        ''' is kept as Nothing.
        ''' </summary>
        Sub New(ID As SeriesDocuments, Name As String, Group As String)
            Me.ID = ID
            Me.Name = Name
            Me.Group = Group
        End Sub

        ''' <summary>
        ''' Every entry built by SeriesDocumentsList sets this to the same value as its SortedList
        ''' key. Nothing checks that the two match, so a new entry must repeat its enum value in
        ''' both places.
        ''' </summary>
        Public Property ID As SeriesDocuments = SeriesDocuments._NA

        ''' <summary>
        ''' Holds text that has already been translated, so it is meant for display and should not
        ''' be used as a lookup key.
        ''' </summary>
        Public Property Name As String = ""

        ''' <summary>
        ''' Holds the translated group heading. Entries from different families can share a heading:
        ''' the VDS entries below use the same text as the VD entries, so they fall under one group.
        ''' </summary>
        Public Property Group As String = ""

        ''' <summary>
        ''' Returns a fresh list on each call, so callers may change the returned SerieInfo objects
        ''' without affecting later calls. Every call also repeats all of the TranslateObject calls.
        ''' </summary>
        Public Shared Function SeriesDocumentsList() As SortedList(Of SeriesDocuments, SerieInfo)

            ' Keyed by the enum, so entries enumerate in order of the enum's underlying values.
            ' For example, if PD_Faktura had a lower value than Objednavka_Odberatel, it would
            ' come first even though it is added later.
            Dim result As New SortedList(Of SeriesDocuments, SerieInfo)

            ' OBJEDNÁVKY
            result.Add(SeriesDocuments.Objednavka_Odberatel, New SerieInfo(SeriesDocuments.Objednavka_Odberatel, TranslateObject("Objednávka odběratele"), TranslateObject("Objednávky")))
            ' SortedList.Add throws ArgumentException when a key is already present, so adding the
            ' same SeriesDocuments value twice makes the whole function fail instead of
            ' overwriting the first entry.
            result.Add(SeriesDocuments.Objednavka_Dodavatel, New SerieInfo(SeriesDocuments.Objednavka_Dodavatel, TranslateObject("Objednávky u dodavatele"), TranslateObject("Objednávky")))

            ' PŘIJATÉ DOKLADY
            result.Add(SeriesDocuments.PD_DodaciList, New SerieInfo(SeriesDocuments.PD_DodaciList, TranslateObject("Dodací list"), TranslateObject("Přijaté doklady")))
            ' From here on, each received-document entry uses the same group text, so all of them
            ' share one Group value after translation.
            result.Add(SeriesDocuments.PD_ZalohovaFaktura, New SerieInfo(SeriesDocuments.PD_ZalohovaFaktura, TranslateObject("Zálohová faktura"), TranslateObject("Přijaté doklady")))
            result.Add(SeriesDocuments.PD_Faktura, New SerieInfo(SeriesDocuments.PD_Faktura, TranslateObject("Faktura"), TranslateObject("Přijaté doklady")))
            ' The foreign variants are separate enum keys with their own names rather than a flag
            ' on the base entry, so each one needs its own Add call.
            result.Add(SeriesDocuments.PD_Faktura_Zahranicni, New SerieInfo(SeriesDocuments.PD_Faktura_Zahranicni, TranslateObject("Faktura (zahraniční)"), TranslateObject("Přijaté doklady")))
            result.Add(SeriesDocuments.PD_Dobropis, New SerieInfo(SeriesDocuments.PD_Dobropis, TranslateObject("Dobropis"), TranslateObject("Přijaté doklady")))
            result.Add(SeriesDocuments.PD_Dobropis_Zahranicni, New SerieInfo(SeriesDocuments.PD_Dobropis_Zahranicni, TranslateObject("Dobropis (zahraniční)"), TranslateObject("Přijaté doklady")))
            result.Add(SeriesDocuments.PD_Paragon, New SerieInfo(SeriesDocuments.PD_Paragon, TranslateObject("Paragon"), TranslateObject("Přijaté doklady")))
            result.Add(SeriesDocuments.PD_Paragon_Zahranicni, New SerieInfo(SeriesDocuments.PD_Paragon_Zahranicni, TranslateObject("Paragon (zahraniční)"), TranslateObject("Přijaté doklady")))

            'VYDANÉ DOKLADY
            result.Add(SeriesDocuments.VD_Faktura, New SerieInfo(SeriesDocuments.VD_Faktura, TranslateObject("Faktura"), TranslateObject("Vydané doklady")))
            ' Issued invoices and their foreign variants are separate keys, in the same way as the
            ' received documents above.
            result.Add(SeriesDocuments.VD_Faktura_Zahranicni, New SerieInfo(SeriesDocuments.VD_Faktura_Zahranicni, TranslateObject("Faktura (zahraniční)"), TranslateObject("Vydané doklady")))
            result.Add(SeriesDocuments.VD_ZalohovaFaktura, New SerieInfo(SeriesDocuments.VD_ZalohovaFaktura, TranslateObject("Zálohová faktura"), TranslateObject("Vydané doklady")))
            result.Add(SeriesDocuments.VD_ZalohovaFaktura_Zahranicni, New SerieInfo(SeriesDocuments.VD_ZalohovaFaktura_Zahranicni, TranslateObject("Zálohová faktura (zahraniční)"), TranslateObject("Vydané doklady")))
            result.Add(SeriesDocuments.VD_Paragon, New SerieInfo(SeriesDocuments.VD_Paragon, TranslateObject("Paragon"), TranslateObject("Vydané doklady")))
            result.Add(SeriesDocuments.VD_Paragon_Zahranicni, New SerieInfo(SeriesDocuments.VD_Paragon_Zahranicni, TranslateObject("Paragon (zahraniční)"), TranslateObject("Vydané doklady")))
            result.Add(SeriesDocuments.VD_Dobropis, New SerieInfo(SeriesDocuments.VD_Dobropis, TranslateObject("Dobropis"), TranslateObject("Vydané doklady")))
            result.Add(SeriesDocuments.VD_Dobropis_Zahranicni, New SerieInfo(SeriesDocuments.VD_Dobropis_Zahranicni, TranslateObject("Dobropis (zahraniční)"), TranslateObject("Vydané doklady")))
            ' This series has its own key, so it is listed apart from the ordinary issued invoice.
            result.Add(SeriesDocuments.VD_Faktura_Za_Body, New SerieInfo(SeriesDocuments.VD_Faktura_Za_Body, TranslateObject("Faktura (za bonusové body)"), TranslateObject("Vydané doklady")))

            'VYDANÉ DOKLADY SPECIÁLNÍ
            result.Add(SeriesDocuments.VDS_Faktura, New SerieInfo(SeriesDocuments.VDS_Faktura, TranslateObject("Faktura (speciální)"), TranslateObject("Vydané doklady")))
            ' Uses the same group text as the ordinary issued documents, so grouping by Group
            ' merges the special series with the VD series. The key prefix is the only way to tell
            ' them apart.
            result.Add(SeriesDocuments.VDS_Paragon, New SerieInfo(SeriesDocuments.VDS_Paragon, TranslateObject("Paragon (speciální)"), TranslateObject("Vydané doklady")))
            ' Completes the special issued family. Any new special series must use the same group
            ' text to stay in this group.
            result.Add(SeriesDocuments.VDS_Dobropis, New SerieInfo(SeriesDocuments.VDS_Dobropis, TranslateObject("Dobropis (speciální)"), TranslateObject("Vydané doklady")))

            ' SKLADOVÉ DOKLADY SPECIÁLNÍ
            result.Add(SeriesDocuments.SDS_Vydejka, New SerieInfo(SeriesDocuments.SDS_Vydejka, TranslateObject("Výdejka (speciální)"), TranslateObject("Skladové doklady")))

            ' SKLADOVÉ DOKLADY
            result.Add(SeriesDocuments.SD_Prijemka, New SerieInfo(SeriesDocuments.SD_Prijemka, TranslateObject("Příjemka"), TranslateObject("Skladové doklady")))
            ' Stock documents share one group text with the special issue slip added just above,
            ' so the special slip appears in this group too.
            result.Add(SeriesDocuments.SD_Vydejka, New SerieInfo(SeriesDocuments.SD_Vydejka, TranslateObject("Výdejka"), TranslateObject("Skladové doklady")))
            ' The transfer is its own series under the stock group.
            result.Add(SeriesDocuments.SD_Prevod, New SerieInfo(SeriesDocuments.SD_Prevod, TranslateObject("Převod"), TranslateObject("Skladové doklady")))

            'REKLAMACE A VRATKY
            result.Add(SeriesDocuments.Reklamace_Odberatel, New SerieInfo(SeriesDocuments.Reklamace_Odberatel, TranslateObject("Reklamace odběratele"), TranslateObject("Reklamace a vratky")))
            ' Complaint and return series share one group text. The customer and supplier
            ' directions are separate keys.
            result.Add(SeriesDocuments.Reklamace_Dodavatel, New SerieInfo(SeriesDocuments.Reklamace_Dodavatel, TranslateObject("Reklamace u dodavatele"), TranslateObject("Reklamace a vratky")))
            ' The return note for a customer belongs to the same group as the complaints.
            result.Add(SeriesDocuments.ZpetnyList_Odberatel, New SerieInfo(SeriesDocuments.ZpetnyList_Odberatel, TranslateObject("Zpětný list odběratele"), TranslateObject("Reklamace a vratky")))

            ' POKLADNÍ DOKLADY
            result.Add(SeriesDocuments.doklad_PokladniPrijmovy, New SerieInfo(SeriesDocuments.doklad_PokladniPrijmovy, TranslateObject("Příjmový pokladní doklad"), TranslateObject("Pokladní doklady")))
            ' Cash documents come in four variants per direction: plain, for a paragon, foreign,
            ' and foreign for a paragon. Each variant is its own key.
            result.Add(SeriesDocuments.doklad_PokladniPrijmovyPG, New SerieInfo(SeriesDocuments.doklad_PokladniPrijmovyPG, TranslateObject("Příjmový pokladní doklad (pro paragon)"), TranslateObject("Pokladní doklady")))
            result.Add(SeriesDocuments.doklad_PokladniPrijmovy_Zahranicni, New SerieInfo(SeriesDocuments.doklad_PokladniPrijmovy_Zahranicni, TranslateObject("Příjmový pokladní doklad (zahraniční)"), TranslateObject("Pokladní doklady")))
            result.Add(SeriesDocuments.doklad_PokladniPrijmovy_ZahranicniPG, New SerieInfo(SeriesDocuments.doklad_PokladniPrijmovy_ZahranicniPG, TranslateObject("Příjmový pokladní doklad (pro zahraniční paragon)"), TranslateObject("Pokladní doklady")))
            ' The expense side repeats the same four-variant pattern as the income entries above.
            result.Add(SeriesDocuments.doklad_PokladniVydajovy, New SerieInfo(SeriesDocuments.doklad_PokladniVydajovy, TranslateObject("Výdajový pokladní doklad"), TranslateObject("Pokladní doklady")))
            result.Add(SeriesDocuments.doklad_PokladniVydajovyPG, New SerieInfo(SeriesDocuments.doklad_PokladniVydajovyPG, TranslateObject("Výdajový pokladní doklad (pro paragon)"), TranslateObject("Pokladní doklady")))
            result.Add(SeriesDocuments.doklad_PokladniVydajovy_Zahranicni, New SerieInfo(SeriesDocuments.doklad_PokladniVydajovy_Zahranicni, TranslateObject("Výdajový pokladní doklad (zahraniční)"), TranslateObject("Pokladní doklady")))
            ' This is the last of the eight cash-document keys, and every one of them uses the
            ' same group text.
            result.Add(SeriesDocuments.doklad_PokladniVydajovy_ZahranicniPG, New SerieInfo(SeriesDocuments.doklad_PokladniVydajovy_ZahranicniPG, TranslateObject("Výdajový pokladní doklad (pro zahraniční paragon)"), TranslateObject("Pokladní doklady")))

            ' OSTATNÍ DOKLADY
            result.Add(SeriesDocuments.doklad_Zapocet, New SerieInfo(SeriesDocuments.doklad_Zapocet, TranslateObject("Zápočet"), TranslateObject("Ostatní doklady")))
            ' The remaining miscellaneous series share one group text, so they appear together
            ' when entries are grouped.
            result.Add(SeriesDocuments.Smlouva, New SerieInfo(SeriesDocuments.Smlouva, TranslateObject("Smlouva"), TranslateObject("Ostatní doklady")))
            result.Add(SeriesDocuments.Factoring, New SerieInfo(SeriesDocuments.Factoring, TranslateObject("Factoring"), TranslateObject("Ostatní doklady")))
            result.Add(SeriesDocuments.Pohledavka, New SerieInfo(SeriesDocuments.Pohledavka, TranslateObject("Balík pohledávek"), TranslateObject("Ostatní doklady")))
            result.Add(SeriesDocuments.VyuctVymahaniPohledevek, New SerieInfo(SeriesDocuments.VyuctVymahaniPohledevek, TranslateObject("Vyuctování vymáhání pohledávek"), TranslateObject("Ostatní doklady")))
            ' The internal document is the last entry in this group.
            result.Add(SeriesDocuments.doklad_interni, New SerieInfo(SeriesDocuments.doklad_interni, TranslateObject("Interní doklad"), TranslateObject("Ostatní doklady")))

            ' EVIDENCE MAJETKU
            result.Add(SeriesDocuments.majetek, New SerieInfo(SeriesDocuments.majetek, TranslateObject("Karta majetku"), TranslateObject("Evidence majetku")))
            ' Asset records have their own group. The disposal protocol sits beside the asset
            ' card.
            result.Add(SeriesDocuments.majetek_LikvidacniProtokol, New SerieInfo(SeriesDocuments.majetek_LikvidacniProtokol, TranslateObject("Likvidační protokol"), TranslateObject("Evidence majetku")))

            ' ZÁSILKY
            result.Add(SeriesDocuments.Zasilka_Odberateli, New SerieInfo(SeriesDocuments.Zasilka_Odberateli, TranslateObject("Zásilka odběrateli"), TranslateObject("Zásilky")))
            ' Shipment-related series share one group text, so the consignment note and the
            ' manifest are grouped together with the shipments.
            result.Add(SeriesDocuments.Zasilka_Dodavateli, New SerieInfo(SeriesDocuments.Zasilka_Dodavateli, TranslateObject("Zásilka dodavateli"), TranslateObject("Zásilky")))
            result.Add(SeriesDocuments.NakladovyList, New SerieInfo(SeriesDocuments.NakladovyList, TranslateObject("Nákladový list"), TranslateObject("Zásilky")))
            result.Add(SeriesDocuments.Manifest, New SerieInfo(SeriesDocuments.Manifest, TranslateObject("Manifest"), TranslateObject("Zásilky")))

            ' NABÍDKY
            result.Add(SeriesDocuments.NabidkaOdberateli, New SerieInfo(SeriesDocuments.NabidkaOdberateli, TranslateObject("Nabídka odběrateli"), TranslateObject("Nabídky")))
            ' For supplier offers and supplier inquiries, the name text itself marks the series as
            ' an internal number.
            result.Add(SeriesDocuments.NabidkaDodavatele, New SerieInfo(SeriesDocuments.NabidkaDodavatele, TranslateObject("Nabídka od dodavatele (interní číslo)"), TranslateObject("Nabídky")))

            ' POPTÁVKY
            result.Add(SeriesDocuments.PoptavkaOdberatele, New SerieInfo(SeriesDocuments.PoptavkaOdberatele, TranslateObject("Poptávka odběratele"), TranslateObject("Poptávky")))
            ' Demands mirror the offers above, with one series for each direction.
            result.Add(SeriesDocuments.PoptavkaDodavateli, New SerieInfo(SeriesDocuments.PoptavkaDodavateli, TranslateObject("Poptávka u dodavatele (interní číslo)"), TranslateObject("Poptávky")))

            ' OBCHODNÍ PŘÍPADY
            result.Add(SeriesDocuments.ObchodniPripad, New SerieInfo(SeriesDocuments.ObchodniPripad, TranslateObject("Obchodní případ"), TranslateObject("Obchodní případy")))

            ' PŘÍKAZ K JÍZDĚ
            result.Add(SeriesDocuments.PrikazKJizde, New SerieInfo(SeriesDocuments.PrikazKJizde, TranslateObject("Příkaz k jízdě"), TranslateObject("Příkaz k jízdě")))

            ' The list holds one entry for every Add call above. Enum values that are never added,
            ' such as _NA if it is not listed, are absent, so a lookup by such a key fails.
            Return result
        End Function

    End Class

End Namespace
