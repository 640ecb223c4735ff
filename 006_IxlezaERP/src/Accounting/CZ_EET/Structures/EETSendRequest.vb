' Carries the document ID, its EET_DOC_Type and the DatTrzby date for one send.
Imports Ixleza.ElvaLia.CashRegister.CZ_EET

Namespace Accounting.CZ_EET.Structures

    Public Structure EETSendRequest
        Public IDDoc As Integer
        Public TypDoc As EET_DOC_Type
        Public DatTrzby As Date

    End Structure

End Namespace
