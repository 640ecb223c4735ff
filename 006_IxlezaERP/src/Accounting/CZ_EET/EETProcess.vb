' Sends one tax document to EET through the inherited UI object and turns the returned status into
' a decision on whether the document may be printed. It also checks certificate bytes.
' SendTaxDocSingleBase is the core path. It reads EETSettings and calls UI.SendTaxDocSingle unless
' the app switch is off. It then sets PrintAllowed by status, calls itself again for
' FIKNotReceived retries and stores the final response with UI.UpdateEETStatusInDB.
' AutomaticSendEETWithEventWrite runs that path without UI messages and records a Beacon event for
' each status it lists. EETUtils.CertCheck does not use the UI object; it fills a CertCheck
' structure passed by reference.
Imports Ixleza.ERP.Beacon
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Errors

Namespace Accounting.CZ_EET

    ''' <summary>
    ''' Rozhraní pro EET, na straně serveru a klienta.
    ''' </summary>
    Public Class EETProcessBase
        Inherits ElvaLia.UIBase(Of IEETProcess)

        ''' <summary>
        ''' Set from EETSettings.EETLogging near the start of each SendTaxDocSingleBase call. Every
        ''' file-logging step in that method reads it, including the catch block.
        ''' </summary>
        Private FileLoggerActive As Boolean = False

        ''' <summary>
        ''' Signature of ShowMessage: a title, a severity from Enums.MessageType and text that is
        ''' already translated.
        ''' </summary>
        Public Delegate Sub ShowMessageEventHandler(Title As String, MessageType As Enums.MessageType, Text As String)
#Region "Events"
        ''' <summary>
        ''' Raised only by SendTaxDocSingleBase, and only when its UIActive argument is True. Sends
        ''' through AutomaticSendEETWithEventWrite therefore never raise it.
        ''' </summary>
        Public Event ShowMessage As ShowMessageEventHandler
#End Region

        ''' <summary>
        '''  Metoda pro převod bytového pole na base64 string
        ''' </summary>
        Public Shared Function ConvertBytesToBase64(bytes As Byte()) As String
            ' Wrapper over Convert.ToBase64String and the reverse of ConvertBase64ToBytes, so a
            ' round trip gives back the same bytes. A Nothing array raises ArgumentNullException.
            Return Convert.ToBase64String(bytes)
        End Function

        ''' <summary>
        ''' Metoda pro převod base64 stringu na bytove pole
        ''' </summary>
        Public Shared Function ConvertBase64ToBytes(str As String) As Byte()
            ' Throws FormatException when the text is not valid base64, for example when its
            ' length without whitespace is not a multiple of four.
            Return Convert.FromBase64String(str)
        End Function

        ''' <summary>
        ''' Metoda vraci testovaci certifikát statický
        ''' </summary>
        Public Function GetDebugCert() As Byte()
            ' The bytes come entirely from the UI object; nothing is built or cached here.
            Return UI.GetDebugCert
        End Function

        ''' <summary>
        ''' Příznak, zda se má data odeslat do EET v závislosti na plátcovství
        ''' </summary>
        Default Public ReadOnly Property GetEETSwitchEnabled(DocInfo As Structures.EETSendRequest) As Boolean
            Get
                ' This is the class's default property, so callers can read it as
                ' instance(request). The decision itself is made by the UI object.
                Return UI.GetEETSwitchEnabled(DocInfo)
            End Get
        End Property

        Public ReadOnly Property GetEETTaxDocDisabled(DocInfo As Structures.EETSendRequest) As Boolean
            Get
                ' Also answered entirely by the UI object. The send path in this class does not
                ' consult it.
                Return UI.GetEETTaxDocDisabled(DocInfo)
            End Get
        End Property


        ''' <summary>
        '''  Metoda pouze pro odeslání EET statuse 
        ''' </summary>
        Function SendTaxDocSingleBase(DOCRequest As Structures.EETSendRequest, UIActive As Boolean, ForceEETDisable As Boolean, Optional RepeatCounter As Integer = 1) As Structures.EETSendResponse
            Try
                ' Starts empty, so when EETAppActive is off only StatusCode and PrintAllowed get
                ' filled in below.
                Dim Result As New Structures.EETSendResponse
                ' This guard runs before any settings are read, so a missing UI object shows up as
                ' the exception that the catch block below rethrows.
                If UI Is Nothing Then
                    Throw New Exception("EET system is not initialized correctly!")
                End If

                ' Read again on every call, including nested retry calls, so a change to
                ' EETLogging takes effect on the next attempt.
                FileLoggerActive = ERP.Config.Configuration(Of Global.Ixleza.ERP.Config.Global.EET.EETSettings).O.EETLogging

                ' When EETAppActive is off, nothing is sent. The result is made to look like
                ' NotInEET with print allowed.
                If Configuration(Of Global.Ixleza.ERP.Config.Global.EET.EETSettings).O.EETAppActive = True Then
                    'pokud neni vypnuto ve vlastnostech globalne - probiha vzdy
                    Result = UI.SendTaxDocSingle(DOCRequest, ForceEETDisable)
                Else
                    Result.StatusCode = ElvaLia.CashRegister.CZ_EET.EET_SendStatus.NotInEET
                    Result.PrintAllowed = True
                End If

                ' NotInEET and TaxDocWithEETPD skip all status handling, retries and the
                ' database update, and go straight to allowing print. A disabled EET app also ends
                ' up here, so nothing is written to the database for it.
                If Result.StatusCode <> ElvaLia.CashRegister.CZ_EET.EET_SendStatus.NotInEET And Result.StatusCode <> ElvaLia.CashRegister.CZ_EET.EET_SendStatus.TaxDocWithEETPD Then
                    Select Case Result.StatusCode
                        ' These statuses always block printing. Any status not listed here or
                        ' under FIKNotReceived allows it.
                        Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.DocInfoProblem, ElvaLia.CashRegister.CZ_EET.EET_SendStatus.CertProblem, ElvaLia.CashRegister.CZ_EET.EET_SendStatus.VATProblem, ElvaLia.CashRegister.CZ_EET.EET_SendStatus.AllowedCreateTimeExp, ElvaLia.CashRegister.CZ_EET.EET_SendStatus.EETBranchIDProblem, ElvaLia.CashRegister.CZ_EET.EET_SendStatus.EETCashboxIDProblem, ElvaLia.CashRegister.CZ_EET.EET_SendStatus.TaxDocSumZero, ElvaLia.CashRegister.CZ_EET.EET_SendStatus.EETSystemError
                            ' The status enum value is translated for display, and the same
                            ' translated text is written to the file log.
                            If UIActive Then RaiseEvent ShowMessage("EET Status", Enums.MessageType.ERR, Translator.EnumItem(Result.StatusCode))
                            Result.PrintAllowed = False
                            If FileLoggerActive Then UI.EETFileLogger(DOCRequest.IDDoc, "CORE: SendTaxDocSingle", "Response status", Translator.EnumItem(Result.StatusCode))


                        Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.FIKNotReceived
                            If Result.EETEnabled = True Then
                                ' Without a FIK, print is allowed only when both BKP and PKP are
                                ' non-empty. An empty string in either one blocks printing.
                                If Result.BKP.Length > 0 And Result.PKP.Length > 0 Then
                                    Result.PrintAllowed = True
                                Else
                                    Result.PrintAllowed = False
                                End If
                                ' Earlier attempts skip these messages, so the operator gets a
                                ' single notice for the whole retry chain instead of one per
                                ' attempt.
                                If RepeatCounter >= Configuration(Of Global.Ixleza.ERP.Config.Global.EET.EETSettings).O.EETRepeatCount Then
                                    If Result.BKP.Length > 0 And Result.PKP.Length > 0 Then
                                        ' In DebugMode the translated ErrorCode is added after a
                                        ' blank line, so the shown text differs between debug and
                                        ' normal runs.
                                        If UIActive Then RaiseEvent ShowMessage("EET Status", Enums.MessageType.ERR, Translator.TranslateObject("Nebyl přijat FIK z webové služby EET! Doklad bude vystaven s kódem PKP.") & If(Configuration(Of Global.Ixleza.ERP.Config.Global.EET.EETSettings).O.DebugMode,
                                                                                                                                                                          vbCrLf & vbCrLf & Translator.EnumItem(Result.ErrorCode), String.Empty))
                                        If FileLoggerActive Then UI.EETFileLogger(DOCRequest.IDDoc, "CORE: SendTaxDocSingle", "Response status", "Nebyl přijat FIK z webové služby EET! Doklad bude vystaven s kódem PKP.")
                                    Else
                                        If UIActive Then RaiseEvent ShowMessage("EET Status", Enums.MessageType.ERR, Translator.TranslateObject("Chyba webové služby EET! Doklad není možné vytisknout, neboť nebyl vygenerován BKP nebo PKP kód.") & If(Configuration(Of Global.Ixleza.ERP.Config.Global.EET.EETSettings).O.DebugMode,
                                                                                                                                                                          vbCrLf & vbCrLf & Translator.EnumItem(Result.ErrorCode), String.Empty))
                                        If FileLoggerActive Then UI.EETFileLogger(DOCRequest.IDDoc, "CORE: SendTaxDocSingle", "Response status", "Chyba webové služby EET! Doklad není možné vytisknout, neboť nebyl vygenerován BKP nebo PKP kód.")
                                    End If
                                End If
                            Else
                                ' FIKNotReceived with EETEnabled False means the document was not
                                ' meant for EET. For printing, it is treated like a success.
                                Result.PrintAllowed = True
                                If FileLoggerActive Then UI.EETFileLogger(DOCRequest.IDDoc, "CORE: SendTaxDocSingle", "Response status", "Tisk povolen 1")
                            End If
                        ' Covers statuses such as SendSuccess, SendWasAlreadySuccess, ConnProblem
                        ' and RecivedBKP. A connection problem therefore does not block printing.
                        Case Else
                            Result.PrintAllowed = True
                            If FileLoggerActive Then UI.EETFileLogger(DOCRequest.IDDoc, "CORE: SendTaxDocSingle", "Response status", "Tisk povolen 2")
                    End Select

                    ' Retries run only while the status stays FIKNotReceived and the counter is below
                    ' EETRepeatCount. A caller passing 0 turns them off. For example, with
                    ' EETRepeatCount 3 and a start of 1, nested calls run with 2 and 3, and only
                    ' the call with 3 shows the message.
                    If RepeatCounter > 0 Then
                        If Result.StatusCode = ElvaLia.CashRegister.CZ_EET.EET_SendStatus.FIKNotReceived And RepeatCounter < Configuration(Of Global.Ixleza.ERP.Config.Global.EET.EETSettings).O.EETRepeatCount Then
                            'opakování pokusu o odeslání - tichý režim
                            If FileLoggerActive Then UI.EETFileLogger(DOCRequest.IDDoc, "CORE: SendTaxDocSingle", "Opakované odeslání", RepeatCounter)
                            ' The nested call compares this incremented value with EETRepeatCount,
                            ' so each level of recursion counts one more attempt.
                            RepeatCounter += 1
                            ' The nested attempt finishes, including its own database update,
                            ' before this call takes over its Result and writes it at the update step below.
                            Result = SendTaxDocSingleBase(DOCRequest, UIActive, ForceEETDisable, RepeatCounter)
                        End If
                    End If

                    'aktualizace statusu v databazi
                    If FileLoggerActive Then UI.EETFileLogger(DOCRequest.IDDoc, "CORE: SendTaxDocSingle", "Update DB", "")
                    ' Runs for every status that reached the Select above, including the ones that
                    ' block printing, so failed attempts are stored as well.
                    UI.UpdateEETStatusInDB(Result)

                Else
                    Result.PrintAllowed = True
                    If FileLoggerActive Then UI.EETFileLogger(DOCRequest.IDDoc, "CORE: SendTaxDocSingle", "Response status", "Tisk povolen 3")
                End If
                ' Callers use PrintAllowed to decide on printing. After a retry, the returned
                ' value is the one from the deepest attempt, because Result was replaced by the
                ' nested response.
                Return Result
            Catch ex As Exception
                ' An exception from a nested retry is logged once at each level of recursion
                ' before it reaches the caller, as long as file logging is on.
                If FileLoggerActive Then UI.EETFileLogger(DOCRequest.IDDoc, "CORE: SendTaxDocSingle", "Systémová chyba", ex.Message)
                Throw ex
            End Try


        End Function

        Public Function VerifyConnectionWithUI(cert As Byte(), certPass As String, EET_IDProvoz As Integer, JePlatce As Boolean, EET_IDPokladna As String, DIC As String) As String
            Try
                ' Failures are not passed on. The exception goes only to Logger.LogEx, so an empty
                ' string from this method can also mean the UI call threw.
                Return UI.VerifyConnectionWithUI(cert, certPass, EET_IDProvoz, JePlatce, EET_IDPokladna, DIC)
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return ""
            End Try
        End Function


        ''' <summary>
        '''  Metoda pro zapis do deniku EET
        ''' </summary>
        Function AutomaticSendEETWithEventWrite(EETRequest As Structures.EETSendRequest, Optional RepeatCounter As Integer = 1) As Structures.EETSendResponse
            Dim EETResult As New Structures.EETSendResponse
            Try

                ' UIActive is False, so no ShowMessage event is raised, and EET is not
                ' force-disabled. RepeatCounter controls retries exactly as in
                ' SendTaxDocSingleBase, and 0 turns them off.
                EETResult = SendTaxDocSingleBase(EETRequest, False, False, RepeatCounter)

                ' Maps the final status, after any retries, to at most one Beacon event.
                ' VATProblem and exceptions are logged as errors, SendSuccess as plain info, and
                ' the other listed statuses as warnings.
                Select Case EETResult.StatusCode
                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.AllowedCreateTimeExp
                        ' nelze odeslat +" kontrola\logovat
                        Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._warning, "EET: Doklad ID " & EETRequest.IDDoc & " nelze zpracovat. Expirovala doba k odeslání dokladu.")
                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.CertProblem
                        ' nelze odeslat +" kontrola\logovat
                        Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._warning, "EET: Doklad ID " & EETRequest.IDDoc & " nelze zpracovat. Problém s EET certifikátem.")
                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.ConnProblem
                        ' nelze odeslat +" kontrola\logovat
                        Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._warning, "EET: Doklad ID " & EETRequest.IDDoc & " nelze zpracovat. Problém s připojením na webovou službu.")
                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.DocInfoProblem
                        ' nelze odeslat +" kontrola\logovat
                        Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._warning, "EET: Doklad ID " & EETRequest.IDDoc & " nelze zpracovat. Nebylo možné načíst potřebné informace z odesílaného dokladu.")
                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.EETBranchIDProblem
                        ' nelze odeslat +" kontrola\logovat
                        Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._warning, "EET: Doklad ID " & EETRequest.IDDoc & " nelze zpracovat. Nebylo možné načíst ID provozovny, přidělené finanční správou.")
                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.EETCashboxIDProblem
                        ' nelze odeslat +" kontrola\logovat
                        Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._warning, "EET: Doklad ID " & EETRequest.IDDoc & " nelze zpracovat. Nebylo možné načíst ID pokladny.")
                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.RecivedBKP
                        ' neni to stav pro logovat je to prerekvizita
                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.EETSystemError
                        ' nelze odeslat +" kontrola\logovat
                        Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._warning, "EET: Doklad ID " & EETRequest.IDDoc & " nelze zpracovat. Systémová chyba.")
                    ' FIKNotReceived with EET enabled is always logged as a warning. The text depends
                    ' on whether BKP and PKP were produced.
                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.FIKNotReceived
                        ' Same split as in SendTaxDocSingleBase. With both codes the document was
                        ' printable with PKP; otherwise the translated ErrorCode explains the
                        ' failure.
                        If EETResult.EETEnabled = True Then
                            If EETResult.BKP.Length > 0 And EETResult.PKP.Length > 0 Then
                                Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._warning, "EET: Doklad ID " & EETRequest.IDDoc & " nebyl zpracován úspěšně. Nebyl přijat kód FIK.")
                            Else
                                Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._warning, "EET: Doklad ID " & EETRequest.IDDoc & " nebyl zpracován úspěšně. " & Translator.EnumItem(EETResult.ErrorCode))
                            End If
                        Else
                            'neposila se do EET
                        End If

                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.NotInEET
                        ' neni to stav pro logovat posunu se dal
                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.TaxDocWithEETPD
                        ' The send path returned PrintAllowed True and wrote nothing to the
                        ' database for this status, so this warning is the only record this method
                        ' leaves.
                        Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._warning, "EET: Na Doklad s ID " & EETRequest.IDDoc & " je navázán nejméně jeden pokladní doklad, který již byl odeslaný do EET!")
                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.SendSuccess
                        ' OK pohoda
                        Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._textinfo, "EET: Doklad ID " & EETRequest.IDDoc & " úspěšně odeslán.")
                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.SendWasAlreadySuccess
                        ' uz drive uspesne odeslana logovat
                        Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._warning, "EET: Doklad ID " & EETRequest.IDDoc & " byl již dříve úspěšně odeslán.")
                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.TaxDocSumZero
                        ' nelze odeslat +" kontrola\logovat
                        Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._warning, "EET: Doklad ID " & EETRequest.IDDoc & " nelze zpracovat, neboť částka dokladu je nulová.")
                    Case ElvaLia.CashRegister.CZ_EET.EET_SendStatus.VATProblem
                        Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._errinfo, "EET: Doklad ID " & EETRequest.IDDoc & " nelze zpracovat. DIČ certifikátu neodpovídá DIČ provozovny.")
                    ' A status not listed produces no event but is still returned unchanged to the
                    ' caller.
                    Case Else

                End Select
                Return EETResult
            Catch ex As Exception
                ' Catches the exception rethrown by SendTaxDocSingleBase, so exceptions never
                ' reach the caller of this method. The full exception text goes into the event.
                Beacon.Controler.UIPrivate.AddEvent(EventsPrivate._errinfo, "EET: Doklad ID " & EETRequest.IDDoc & " nelze odeslat. Systémová chyba." & vbCrLf & ex.ToString)
                ' When the send itself threw, EETResult is still the empty response created above.
                ' Apart from PrintAllowed False, its fields keep their defaults.
                EETResult.PrintAllowed = False
                Return EETResult
            End Try
        End Function

    End Class

    ''' <summary>
    ''' Static helpers that work on raw certificate bytes and need no UI object.
    ''' </summary>
    Public Class EETUtils

        ''' <summary>
        ''' Imports the bytes with the password and keeps a certificate that carries a private key.
        ''' On success it fills in key details, plus DIC and Country from the subject. CertOk is
        ''' cleared first, so failure leaves CertOk False and the other fields as the caller passed
        ''' them.
        ''' </summary>
        Public Shared Sub CertCheck(FileBytes As Byte(), Password As String, ByRef CertificateCheck As Structures.CertCheck)
            Try
                CertificateCheck.CertOk = False
                Dim rsaKey As System.Security.Cryptography.RSACryptoServiceProvider
                Dim c As New System.Security.Cryptography.X509Certificates.X509Certificate2
                Dim ErrorCode As Integer = 0

                Dim certColl As New System.Security.Cryptography.X509Certificates.X509Certificate2Collection
                Try
                    ' Exportable is required because ExportParameters(True) below exports the
                    ' private key. A wrong password or unreadable bytes throw here and become
                    ' ErrorCode -1.
                    certColl.Import(FileBytes, Password, System.Security.Cryptography.X509Certificates.X509KeyStorageFlags.Exportable)

                    ' If several certificates carry a private key, the last one in the collection
                    ' wins, because c is overwritten on each match.
                    For Each Cert In certColl
                        If Cert.HasPrivateKey Then
                            c = Cert
                            ' The private key is converted to RSACryptoServiceProvider. A key of
                            ' another type throws here, which the inner catch turns into ErrorCode
                            ' -1.
                            Dim rsap As System.Security.Cryptography.RSACryptoServiceProvider = Cert.PrivateKey
                            Dim rsaParameters As System.Security.Cryptography.RSAParameters = rsap.ExportParameters(True)
                            Dim csp As New System.Security.Cryptography.CspParameters
                            csp.ProviderName = "Microsoft Enhanced RSA and AES Cryptographic Provider"
                            rsaKey = New System.Security.Cryptography.RSACryptoServiceProvider(csp)
                            rsaKey.ImportParameters(rsaParameters)
                        End If
                    Next
                Catch
                    ErrorCode = -1
                End Try

                If c Is Nothing Then
                    ErrorCode = -1
                Else
                    ' -2 marks a chosen certificate without a private key. Both -1 and -2 lead to
                    ' CertOk False below.
                    If c.HasPrivateKey = False Then ErrorCode = -2
                End If


                If ErrorCode = 0 Then
                    ' For a subject "CN=ABC, DC=XY", the loop gives DIC "ABC" and Country "XY".
                    ' Because Contains is used, a later matching part overwrites an earlier one.
                    Dim SubjSplitted As String() = c.Subject.Split(",")

                    CertificateCheck.PrivateKey = c.HasPrivateKey
                    ' Both values are read from the private key object, for example KeySize 2048
                    ' for a 2048-bit RSA key.
                    CertificateCheck.KeyExchangeAlgm = c.PrivateKey.KeyExchangeAlgorithm
                    CertificateCheck.KeyLength = c.PrivateKey.KeySize

                    For Each part In SubjSplitted
                        If part.Contains("CN=") Then
                            CertificateCheck.DIC = part.Replace("CN=", "").Trim
                        End If
                        If part.Contains("DC=") Then
                            CertificateCheck.Country = part.Replace("DC=", "").Trim
                        End If
                    Next

                    ' Set only after every field above has been written, so True means the whole
                    ' structure was filled.
                    CertificateCheck.CertOk = True
                Else
                    CertificateCheck.CertOk = False
                End If


            Catch
                ' Any exception outside the inner import block, such as while reading the key or
                ' subject, ends here with CertOk False. Fields written before the failure keep
                ' their new values.
                CertificateCheck.CertOk = False
            End Try
        End Sub
    End Class

End Namespace
