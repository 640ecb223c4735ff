' Holds the outcome of one send. IEETProcess.SendTaxDocSingle returns it and UpdateEETStatusInDB
' takes it. It repeats the document ID, type and DatTrzby, then adds the flags, IDs, dates, error
' and status codes, UUID, mode, FIK, BKP, PKP and the print permission.
Imports Ixleza.ElvaLia.CashRegister.CZ_EET

Namespace Accounting.CZ_EET.Structures

    Public Structure EETSendResponse
        Public IDDoc As Integer
        Public DocType As EET_DOC_Type
        Public EETEnabled As Boolean
        Public VATPayer As Boolean
        Public EETBranchID As Integer
        Public EETCashID As String
        Public DatSend As Date
        Public DatTrzby As Date
        Public ErrorCode As EET_ErrCode
        Public StatusCode As EET_SendStatus
        Public UUID As String
        Public EETMode As EET_Mode
        Public FIK As String
        Public BKP As String
        Public PKP As String
        Public PrintAllowed As Boolean
    End Structure

End Namespace
