Imports Ixleza.ERP.Accounting.CZ_EET.Structures

Namespace Accounting.CZ_EET
Public Interface IEETProcess

    ''' <summary>
    ''' ForceEETDisabled is optional and defaults to False.
    ''' </summary>
    Function SendTaxDocSingle(DOCInfo As EETSendRequest, Optional ForceEETDisabled As Boolean = False) As EETSendResponse
    Sub UpdateEETStatusInDB(EETResponse As EETSendResponse)

    'kontrola certifikTec_Zamestnancitu a zobrazení výsledkuTec_Zamestnanci
    Function VerifyConnectionWithUI(cert() As Byte, certPass As String, EET_IDProvoz As Integer, JePlatce As Boolean, EET_IDPokl As String, DIC As String) As String

    'Kodes of error in PDF 23
    Function EET_ErrorCode_Resolver(nID As Integer) As String
    ''' <summary>
    ''' Default makes this the indexer, so instance(request) reads it without naming the property.
    ''' VB allows this only because it takes a parameter.
    ''' </summary>
    Default ReadOnly Property GetEETSwitchEnabled(DocInfo As EETSendRequest) As Boolean
    '# property represents possiblity that system not need to log request over EET to financial administration

#Region "Certificates"

    Function GetDebugCert() As Byte()

#End Region

    ReadOnly Property GetEETTaxDocDisabled(DocInfo As EETSendRequest) As Boolean

    Sub EETFileLogger(DocID As Integer, Funkce As String, Krok As String, Text As String)

End Interface
End Namespace
