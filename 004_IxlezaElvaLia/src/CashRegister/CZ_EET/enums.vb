' Enumerations for Czech electronic sales registration (EET): document type, registration mode,
' the outcome of sending a document, and the error cause. Most members carry a Description
' attribute from System.ComponentModel holding Czech message text. Callers can read that attribute
' to show the message for a status or error code. The numeric values are explicit, and some are
' not contiguous.
Imports System.ComponentModel

Namespace CashRegister.CZ_EET
    ''' <summary>
    ''' Tax documents (invoice, credit note, receipt) are 0 and cash-register documents are 1.
    ''' Because 0 is the default value of any enum, an uninitialised field reads as DOKLAD_DANOVY.
    ''' </summary>
    Public Enum EET_DOC_Type
        <Description("Faktura, Dobropis, Paragon")>
        DOKLAD_DANOVY = 0
        <Description("Pokladní doklad")>
        DOKLAD_NEDANOVY = 1
    End Enum
    Public Enum EET_Mode
        <Description("Bežný")>
        Standard = 0
        <Description("Zjednodušený")>
        Simple = 1
    End Enum
    ''' <summary>
    ''' Success is 1, and values jump from 13 to 50, 99 and 1000, so code must not treat the range
    ''' as contiguous. There is no member with value 0, so an uninitialised field of this type holds
    ''' a value that matches no name. Going by the descriptions, ConnProblem still lets the document
    ''' be issued without a FIK, while the certificate, tax-ID, branch and cashbox problems block
    ''' issuing.
    ''' </summary>
    Public Enum EET_SendStatus
        ''' <summary>
        ''' This member has no Description attribute, so a lookup of its message text finds none.
        ''' </summary>
        _NA = -1
        <Description("Odeslání úspěšné")>
        SendSuccess = 1
        <Description("EET pro vybranou provozovnu není aktivní")>
        EETDisabled = 2
        <Description("Nelze načíst informace z dokladu k provedení zápisu do EET.")>
        DocInfoProblem = 3
        <Description("Problém s certifikátem na vybrané provozovně! Doklad nelze vystavit.")>
        CertProblem = 4
        <Description("DIČ certifikátu neodpovídá DIČ vybrané provozovny! Doklad nelze vystavit.")>
        VATProblem = 5
        <Description("Problém s připojením k finanční správě! Doklad bude vystaven bez FIK.")>
        ConnProblem = 6
        <Description("Povolená doba pro vystavení dokladu vypršela!")>
        AllowedCreateTimeExp = 7
        <Description("Platba již byla dříve úspěšně odeslána.")>
        SendWasAlreadySuccess = 8
        <Description("ID provozovny není nastaveno! Doklad nelze vystavit.")>
        EETBranchIDProblem = 9
        <Description("ID pokladny není nastaveno! Doklad nelze vystavit.")>
        EETCashboxIDProblem = 10
        <Description("Částka dokladu je nulová! Doklad nebude zaslán na finanční správu.")>
        TaxDocSumZero = 11
        <Description("Na daňový doklad je navázaný pokladní doklad, který již byl odeslán do EET!")>
        TaxDocWithEETPD = 12
        ''' <summary>
        ''' This is a pending state, not a final success: the BKP has arrived but the FIK is still
        ''' awaited.
        ''' </summary>
        <Description("Přijat BKP, čeká se na FIK.")>
        RecivedBKP = 13
        <Description("Web služba nevrátila FIK kód.")>
        FIKNotReceived = 50
        <Description("Systémová chyba v EET procesu.")>
        EETSystemError = 99
        <Description("Neevidovat v EET.")>
        NotInEET = 1000
    End Enum
    ''' <summary>
    ''' Here _NA is 0, unlike -1 in EET_SendStatus, so a default or uninitialised error code reads
    ''' as _NA.
    ''' </summary>
    Public Enum EET_ErrCode
        _NA = 0
        <Description("Problém s certifikátem!")>
        CERT_FILE_ERR = 1
        <Description("Nesprávné heslo certifikátu!")>
        CERT_PASS_ERR = 2
        <Description("Chyba při generování PKP a BKP!")>
        BKP_PKP_CODE_ERR = 3
        ''' <summary>
        ''' These two codes flag a mismatch between the request and the response, in the UUID or the
        ''' BKP respectively.
        ''' </summary>
        <Description("Rozdílné UUID v požadavku a odpovědi!")>
        DIFF_UUID_REQ_RES_ERR = 4
        <Description("Rozdílné BKP v požadavku a odpovědi!")>
        DIFF_BKP_REQ_RES_ERR = 5
        <Description("Chyba při podepisování datové zprávy!")>
        SIGN_RES_ERR = 6
        <Description("Chyba v kódu PKP!")>
        PKP_CODE_ERR = 7
        <Description("Chybné informace o provozovně!")>
        BRANCH_INFO_ERR = 8
        <Description("Chyba v připojení k webové službě EET!")>
        WEBSERVICE_CONN_ERR = 9
        <Description("Chyba v odpovědi z webové služby EET!")>
        WEBSERVICE_RESPONSE_ERR = 10
        <Description("Systémová chyba služby EET!")>
        SYS_ERR = 99
    End Enum
End Namespace
