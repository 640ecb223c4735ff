' Builds the base SQL for listing serial numbers with their product and the documents that
' received and issued each one. Every serial row joins its product and name. It also joins the
' incoming and outgoing document items, then each item's document, delivery note and internal
' receipt. Any failure while building the text is logged and an empty string is returned.
Namespace Catalogs.Products
    Public Class SerialNumbers
        ''' <summary>
        ''' The returned text stops after the last join, with no filter or ordering.
        ''' </summary>
        Public Shared Function GetList_SQLSelect() As String
            Try
                Dim myReturn As String = ""
                myReturn &= vbCrLf & vbTab & "SELECT		DOKLADY_Polozky_Sernum.ID						ID, "
                myReturn &= vbCrLf & vbTab & "			DOKLADY_Polozky_Sernum.ExpirationDate			ExpirationDate, "
                myReturn &= vbCrLf & vbTab & "			SKLAD_Produkty.Kod_Zbozi						CatalogItemCode, "
                myReturn &= vbCrLf & vbTab & "			SKLAD_Produkty.TecDoc_BrandName					CatalogItemBrandName, "
                myReturn &= vbCrLf & vbTab & "			SKLAD_CIS_Nazvy.Nazev							CatalogItemName, "
                myReturn &= vbCrLf & vbTab & "			DOKLADY_Polozky_Sernum.Cislo					SerialNumber, "
                ' Every document-side column falls back to -1 for IDs and types or to an empty
                ' string for numbers. A serial number not yet issued therefore reads OutDocumentID
                ' = -1 rather than NULL.
                myReturn &= vbCrLf & vbTab & "			isnull(InDocument.ID, -1)						InDocumentID, "
                myReturn &= vbCrLf & vbTab & "			isnull(InDocument.ID_TypDokladu, -1)			InDocumentType, "
                myReturn &= vbCrLf & vbTab & "			isnull(InDocument.Cislo_Dokladu, '')			InDocumentNumber, "
                myReturn &= vbCrLf & vbTab & "			isnull(InDocument.Cislo_Interni, '')			InDocumentInternalNumber, "
                myReturn &= vbCrLf & vbTab & "			isnull(InDeliveryNote.ID, -1)					InDeliveryNoteID, "
                myReturn &= vbCrLf & vbTab & "			isnull(InDeliveryNote.ID_TypDokladu, -1)		InDeliveryNoteType, "
                myReturn &= vbCrLf & vbTab & "			isnull(InDeliveryNote.Cislo_Dokladu, '')		InDeliveryNoteNumber, "
                myReturn &= vbCrLf & vbTab & "			isnull(InDeliveryNote.Cislo_Interni, '')		InDeliveryNoteInternalNumber, "
                myReturn &= vbCrLf & vbTab & "			isnull(InInternalDeliveryNote.ID, -1)			InInternalDeliveryNoteID, "
                ' Internal receipts live in DOKLADY_Prijemky, whose type and number columns are
                ' ID_Typ and Cislo rather than DOKLADY's ID_TypDokladu and Cislo_Dokladu.
                myReturn &= vbCrLf & vbTab & "			isnull(InInternalDeliveryNote.ID_Typ, -1)		InInternalDeliveryNoteType, "
                myReturn &= vbCrLf & vbTab & "			isnull(InInternalDeliveryNote.Cislo, '')		InInternalDeliveryNoteNumber, "
                myReturn &= vbCrLf & vbTab & "			isnull(OutDocument.ID, -1)						OutDocumentID, "
                myReturn &= vbCrLf & vbTab & "			isnull(OutDocument.ID_TypDokladu, -1)			OutDocumentType, "
                myReturn &= vbCrLf & vbTab & "			isnull(OutDocument.Cislo_Dokladu, '')			OutDocumentNumber, "
                myReturn &= vbCrLf & vbTab & "			isnull(OutDocument.Cislo_Interni, '')			OutDocumentInternalNumber, "
                myReturn &= vbCrLf & vbTab & "			isnull(OutDeliveryNote.ID, -1)					OutDeliveryNoteID, "
                myReturn &= vbCrLf & vbTab & "			isnull(OutDeliveryNote.ID_TypDokladu, -1)		OutDeliveryNoteType, "
                myReturn &= vbCrLf & vbTab & "			isnull(OutDeliveryNote.Cislo_Dokladu, '')		OutDeliveryNoteNumber, "
                myReturn &= vbCrLf & vbTab & "			isnull(OutDeliveryNote.Cislo_Interni, '')		OutDeliveryNoteInternalNumber, "
                myReturn &= vbCrLf & vbTab & "			isnull(OutInternalDeliveryNote.ID, -1)			OutInternalDeliveryNoteID, "
                myReturn &= vbCrLf & vbTab & "			isnull(OutInternalDeliveryNote.ID_Typ, -1)		OutInternalDeliveryNoteType, "
                myReturn &= vbCrLf & vbTab & "			isnull(OutInternalDeliveryNote.Cislo, '')		OutInternalDeliveryNoteNumber "
                ' Each table is read with nolock, so the query does not wait on writers and may
                ' see uncommitted rows.
                myReturn &= vbCrLf & vbTab & "	FROM		DOKLADY_Polozky_Sernum								with (nolock) "
                ' Product and name are left-joined without isnull, so a serial whose product is
                ' missing returns NULL code, brand and name.
                myReturn &= vbCrLf & vbTab & "	LEFT JOIN	SKLAD_Produkty										with (nolock)	ON	SKLAD_Produkty.ID = DOKLADY_Polozky_Sernum.ID_Skupina "
                myReturn &= vbCrLf & vbTab & "	LEFT JOIN	SKLAD_CIS_Nazvy										with (nolock)	ON	SKLAD_CIS_Nazvy.ID = SKLAD_Produkty.ID_Nazev "
                ' The incoming item is reached through ID_Polozka_In and the outgoing item through
                ' ID_Polozka_Out. Both hang off the same document-item table under different
                ' aliases.
                myReturn &= vbCrLf & vbTab & "	LEFT JOIN	DOKLADY_Polozky			InDocumentItem				with (nolock)	ON	InDocumentItem.ID = DOKLADY_Polozky_Sernum.ID_Polozka_In "
                myReturn &= vbCrLf & vbTab & "	LEFT JOIN	DOKLADY					InDocument					with (nolock)	ON	InDocument.ID = InDocumentItem.ID_Doklad "
                ' Document and delivery note both come from DOKLADY but through different item
                ' columns, ID_Doklad and ID_DodaciList.
                myReturn &= vbCrLf & vbTab & "	LEFT JOIN	DOKLADY					InDeliveryNote				with (nolock)	ON	InDeliveryNote.ID = InDocumentItem.ID_DodaciList "
                myReturn &= vbCrLf & vbTab & "	LEFT JOIN	DOKLADY_Prijemky		InInternalDeliveryNote		with (nolock)	ON	InInternalDeliveryNote.ID = InDocumentItem.ID_Prijemka "
                myReturn &= vbCrLf & vbTab & "	LEFT JOIN	DOKLADY_Polozky			OutDocumentItem				with (nolock)	ON	OutDocumentItem.ID = DOKLADY_Polozky_Sernum.ID_Polozka_Out "
                myReturn &= vbCrLf & vbTab & "	LEFT JOIN	DOKLADY					OutDocument					with (nolock)	ON	OutDocument.ID = OutDocumentItem.ID_Doklad "
                myReturn &= vbCrLf & vbTab & "	LEFT JOIN	DOKLADY					OutDeliveryNote				with (nolock)	ON	OutDeliveryNote.ID = OutDocumentItem.ID_DodaciList "
                myReturn &= vbCrLf & vbTab & "	LEFT JOIN	DOKLADY_Prijemky		OutInternalDeliveryNote		with (nolock)	ON	OutInternalDeliveryNote.ID = OutDocumentItem.ID_Prijemka "
                myReturn &= vbCrLf & vbTab & " "
                myReturn &= vbCrLf & vbTab & " "
                Return myReturn
            Catch ex As Exception
                ' The caller cannot tell a failure from a deliberate empty query except through
                ' the log.
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return ""
            End Try
        End Function
    End Class
End Namespace
