' Records payments against documents in the DOKLADY_Uhrady table and keeps each document's settled
' state consistent. CreateInternal, and the shared Createold and CreateByImport, insert a row with
' Table.AddRow and then fill it with one UPDATE, converting the amount into the system currency
' with a looked-up or supplied rate. After a write, FinalizeDocument compares the remaining
' balance with the configured tolerance and books rounding (HaleroveDorovnani) and
' exchange-difference (KurzovyRozdil) payments. DorovnatSouvisejici then pays documents linked
' through factoring or offsetting once the document is paid, and Delete removes payments and
' linked cash documents after permission, locking and fiscal checks. Most database methods catch
' exceptions and log them through Logger, while DeleteOldPayments and IDDocument rethrow.
Imports System.Reflection
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Users.Access
Imports Ixleza.ERP.CashDesk
Imports Ixleza.ERP.Documents.Invoices.Issued.Invoice
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Culture.ExRates
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Documents
Imports Ixleza.ERP.Documents.Invoices
Imports Ixleza.ERP.Config.Global
Imports Ixleza.ERP.Config.Global.Currencies
Imports Ixleza.ERP.Config.Global.Documents
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Documents
Imports Ixleza.ElvaLia.Culture

Namespace Payments

    Partial Public Class Payment
        Inherits ElvaLia.Payments.Payment(Of Payment, IPayment, Payment.CreateParams, Payment.CreateResult, Payment.LoadParams)

        ''' <summary>
        ''' Input for CreateInternal; the integer fields start at -1, and for iKurz that value is
        ''' exactly what CreateInternal treats as no rate override.
        ''' </summary>
        Public Class CreateParams
            ''' <summary>ID Dokladu (Faktura, Objednavka, ...)</summary>
            Public Property IDDoklad As Integer = -1
            ''' <summary>ID zdrojoveho dokladu Uhrady [pouze v pripade pokladniho dokladu]</summary>
            Public Property IDUhrada As Integer = -1
            ''' <summary>Typ zdrojoveho dokladu</summary>
            Public Property IDTyp As PaymentDocTypes = PaymentDocTypes._NA
            ''' <summary>ID konkretniho druhu uhrady (Hotovost, Bankovni Prevod, .....)</summary>
            Public Property IDDruh As Integer = -1
            ''' <summary>ID meny v jake je provedena uhrada</summary>
            Public Property IDMenaCizi As ElvaLia.Culture.Currencies = ElvaLia.Culture.Currencies._notset
            ''' <summary>Castka uhrady v cizi mene</summary>
            Public Property Castka As Double = 0
            ''' <summary>Datum</summary>
            Public Property Datum As Date = Nothing
            ''' <summary>Poznamka</summary>
            Public Property Poznamka As String = ""
            ''' <summary>V pripade ze doklad probehne systemovy uzivatel</summary>
            Public Property SystemUser As Boolean = False
            ''' <summary>Impoertem se pred.. aby se to nemuselo pokazde prepocitavat - docasna vec</summary>
            Public Property iKurz As Double = -1
            ''' <summary>
            ''' Written to the IsTemporary column as 1 or 0.
            ''' </summary>
            Public Property IsTemporary As Boolean = False
            ''' <summary>Vytvori zaznam uhrady v DB</summary>
            Public Sub New(ByVal Datum As Date, ByVal IDTyp As PaymentDocTypes, ByVal IDDoklad As Integer, ByVal Castka As Double, ByVal IDMenaUhrady As Integer)
                ' Passes IDUhrada = -1 on to the six-argument overload.
                Me.New(Datum, IDTyp, IDDoklad, Castka, IDMenaUhrady, -1)
            End Sub
            ''' <summary>Vytvori zaznam uhrady v DB</summary>
            Public Sub New(ByVal Datum As Date, ByVal IDTyp As PaymentDocTypes, ByVal IDDoklad As Integer, _
                ByVal Castka As Double, ByVal IDMenaUhrady As Integer, ByVal IDUhrada As Integer)
                ' Fills the rest with IDDruh -1, an empty note, a non-system user, iKurz -1 (so
                ' the rate is looked up) and IsTemporary False.
                Me.New(IDDoklad, IDUhrada, IDTyp, -1, IDMenaUhrady, Castka, Datum, "", False, -1, False)
            End Sub
            ''' <summary>Vytvori zaznam uhrady v DB</summary>
            ''' <param name="IDDoklad">ID dokladu pro ktery se vytvari uhrada</param>
            ''' <param name="IDUhrada">ID pokladniho dokladu</param>
            ''' <param name="IDTyp">Zdrojovy doklad uhrady</param>
            ''' <param name="IDDruh">Zpusob uhrady</param>
            ''' <param name="IDMenaCizi">Rodilova mena</param>
            ''' <param name="Castka">Castka uhrady v cizi mene</param>
            ''' <param name="Datum">Datum uhrady</param>
            ''' <param name="Poznamka">Poznamka</param>
            ''' <param name="SystemUser">Paramtetr zda ma oprávnení pro internal systémové úhrady</param>
            ''' <param name="iKurz">Exchange rate</param>
            Public Sub New(ByVal IDDoklad As Integer, ByVal IDUhrada As Integer, ByVal IDTyp As PaymentDocTypes, _
            ByVal IDDruh As Integer, ByVal IDMenaCizi As Integer, ByVal Castka As Double, ByVal Datum As Date, _
            ByVal Poznamka As String, ByVal SystemUser As Boolean, ByVal iKurz As Double, _
                ByVal IsTemporary As Boolean)
                ' IDMenaCizi arrives as Integer and is stored into the Currencies enum property by
                ' implicit conversion.
                Me.IDDoklad = IDDoklad
                Me.IDUhrada = IDUhrada
                Me.IDTyp = IDTyp
                Me.IDDruh = IDDruh
                Me.IDMenaCizi = IDMenaCizi
                Me.Castka = Castka
                Me.Datum = Datum
                Me.Poznamka = Poznamka
                Me.SystemUser = SystemUser
                Me.iKurz = iKurz
                Me.IsTemporary = IsTemporary
            End Sub
        End Class

        ''' <summary>
        ''' ID stays -1 when creation fails, because the exception path returns a new CreateResult
        ''' without setting it.
        ''' </summary>
        Public Class CreateResult
            Public Property ID As Integer = -1
        End Class

        Public Class LoadParams
        End Class

        ''' <summary>
        ''' Returns the ID of an existing matching row or of a newly added and filled row; the
        ''' amount is converted with Rate, e.g. 100 units in a foreign currency at Rate 25 store
        ''' Castka 2500 and Castka_Cizi 100 when RateDivide is off.
        ''' </summary>
        Protected Overrides Function CreateInternal(p As CreateParams) As CreateResult
            Try
                ' KurzovyRozdil and Preceneni are conversion differences: they skip the duplicate
                ' lookup below, so each call adds a new row, and they store Castka_Cizi as 0.
                Dim bIsConversionDifference As Boolean = False
                Select Case p.IDTyp
                    Case PaymentDocTypes.KurzovyRozdil, PaymentDocTypes.Preceneni
                        bIsConversionDifference = True
                    Case Else
                        bIsConversionDifference = False
                End Select

                Dim IDUhrada As Integer = -1
                Using cmd As New SQLCommand
                    If Not bIsConversionDifference Then
                        ' Duplicate guard: a row with the same document, source document and type
                        ' is returned unchanged, so settlement code can call Create repeatedly for
                        ' the same link without double booking.
                        cmd.CommandText = "SELECT ID from DOKLADY_Uhrady with (nolock) WHERE " & _
                        " ID_Doklad=" & p.IDDoklad & " AND " & _
                        "       ID_Uhrada=" & p.IDUhrada & " AND " & _
                        "       ID_Uhrada_Typ=" & CType(p.IDTyp, Integer)

                        ' ScalarInt32(0) yields 0 when no row matches, which the > 0 test treats
                        ' as not found.
                        IDUhrada = cmd.ScalarInt32(0)
                        If IDUhrada > 0 Then Return New CreateResult With {.ID = IDUhrada}
                    End If

                    ' AddRow returns the new row's ID; every payment field is set by the single
                    ' UPDATE that follows.
                    IDUhrada = Table.AddRow("DOKLADY_Uhrady")

                    Dim Rate As Double
                    ' A payment in the system currency converts at 1; any other currency gets the
                    ' payment-purpose rate for p.Datum.
                    If p.IDMenaCizi = Configuration(Of Config.Global.Currencies.Currency).O.SystemCurrrency Then
                        Rate = 1
                    Else
                        Rate = Culture.ExRates.ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes.Payment, CType(p.IDMenaCizi, Integer), p.Datum, -1).exRate
                    End If

                    ' Any iKurz other than -1 replaces the rate, including 1 as passed by
                    ' Reevaluate, which makes Castka equal to the given amount.
                    If p.iKurz <> -1 Then Rate = p.iKurz

                    Dim query As New Database.Query

                    ' RateDivide decides whether the rate is a multiplier or a divisor: 100 at
                    ' Rate 25 gives 2500 here, while the other branch reaches 2500 only with Rate
                    ' 0.04.
                    If Not Configuration(Of Config.Global.Currencies.Currency).O.RateDivide Then
                        With query
                            .Append("UPDATE     DOKLADY_Uhrady ")
                            .Append("SET        ID_Doklad=" & p.IDDoklad & ", ")
                            .Append("           ID_Uhrada=" & p.IDUhrada & ", ")
                            .Append("           ID_Uhrada_Typ=" & CType(p.IDTyp, Integer) & ", ")
                            .Append("           ID_Uhrada_Druh=" & p.IDDruh & ", ")
                            .Append("           Datum=" & cmd.AddParameter("Datum", SqlDbType.DateTime, p.Datum) & " , ")
                            ' ID_Mena is always the system currency and ID_Mena_Cizi the payment's
                            ' own currency.
                            .Append("           ID_Mena=" & CType(Configuration(Of Config.Global.Currencies.Currency).O.SystemCurrrency, Integer) & ", ")
                            .Append("           ID_Mena_Cizi=" & CType(p.IDMenaCizi, Integer) & ", ")
                            .Append("           Castka=" & cmd.AddParameter("Castka", SqlDbType.Decimal, (p.Castka * Rate)) & ", ")
                            .Append("           Castka_Cizi=" & cmd.AddParameter("Castka_Cizi", SqlDbType.Decimal, (If(bIsConversionDifference, 0, p.Castka))) & ", ")
                            ' In this branch Kurz is stored as 0 only for KurzovyRozdil, so a
                            ' Preceneni row keeps Rate; the RateDivide branch zeroes it for both
                            ' conversion types.
                            .Append("           Kurz=" & cmd.AddParameter("Kurz", SqlDbType.Decimal, If(p.IDTyp = PaymentDocTypes.KurzovyRozdil, 0, Rate)) & ", ")
                            ' The note is cut to its first 80 characters before being bound as a
                            ' parameter.
                            .Append("           Poznamka=" & cmd.AddParameter("Poznamka", SqlDbType.NVarChar, Left(p.Poznamka, 80)) & ", ")
                            ' System payments are attributed to user ID -3; all others go to the
                            ' current session user.
                            .Append("           ID_Uzivatel=" & If(p.SystemUser, -3, Session.Info.User.ID) & ", ")
                            .Append("           IsTemporary=" & If(p.IsTemporary, 1, 0) & " ")
                            .Append("WHERE      ID=" & IDUhrada)
                        End With
                        cmd.CommandText = query.Text
                    Else
                        With query
                            .Append("UPDATE     DOKLADY_Uhrady ")
                            .Append("SET        ID_Doklad=" & p.IDDoklad & ", ")
                            .Append("           ID_Uhrada=" & p.IDUhrada & ", ")
                            .Append("           ID_Uhrada_Typ=" & CType(p.IDTyp, Integer) & ", ")
                            .Append("           ID_Uhrada_Druh=" & p.IDDruh & ", ")
                            .Append("           Datum=" & cmd.AddParameter("Datum", SqlDbType.DateTime, p.Datum) & " , ")
                            .Append("           ID_Mena=" & CType(Configuration(Of Config.Global.Currencies.Currency).O.SystemCurrrency, Integer) & ", ")
                            .Append("           ID_Mena_Cizi=" & CType(p.IDMenaCizi, Integer) & ", ")
                            ' Same statement as above except that Castka is p.Castka divided by
                            ' Rate.
                            .Append("           Castka=" & cmd.AddParameter("Castka", SqlDbType.Decimal, p.Castka / Rate) & ", ")
                            .Append("           Castka_Cizi=" & cmd.AddParameter("Castka_Cizi", SqlDbType.Decimal, (If(bIsConversionDifference, 0, p.Castka))) & ", ")
                            .Append("           Kurz=" & cmd.AddParameter("Kurz", SqlDbType.Decimal, If(bIsConversionDifference, 0, Rate)) & ", ")
                            .Append("           Poznamka=" & cmd.AddParameter("Poznamka", SqlDbType.NVarChar, Left(p.Poznamka, 80)) & ", ")
                            .Append("           ID_Uzivatel=" & If(p.SystemUser, -3, Session.Info.User.ID) & ", ")
                            .Append("           IsTemporary=" & If(p.IsTemporary, 1, 0) & " ")
                            .Append("WHERE      ID=" & IDUhrada)
                        End With
                        cmd.CommandText = query.Text
                    End If
                    cmd.ExecuteNonQuery()

                    Return New CreateResult With {.ID = IDUhrada}

                End Using
            Catch ex As Exception
                ' Errors are logged and a CreateResult with ID -1 is returned.
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return New CreateResult
            Finally
                ' Runs on every exit, including the early return of an existing row and the error
                ' path, so the document's balance is rechecked after each attempt;
                ' FinalizeDocument may itself call Create.
                FinalizeDocument(p.IDDoklad)
            End Try
        End Function

        ''' <summary>
        ''' Delegates to UI.Open when UI has been assigned and logs an exception otherwise.
        ''' </summary>
        Public Shared Sub Open(ByVal IDDocument As Integer)
            If UI IsNot Nothing Then
                UI.Open(IDDocument)
            Else
                Logger.LogEx(New Exception("UI not injected"), Reflection.MethodBase.GetCurrentMethod)
            End If
        End Sub
        Public Shared Function Createold(ByVal Datum As Date, ByVal IDTyp As PaymentDocTypes, ByVal IDDoklad As Integer, ByVal Castka As Double, ByVal IDMenaUhrady As Integer) As Integer

        End Function
        Public Shared Function Createold(ByVal Datum As Date, ByVal IDTyp As PaymentDocTypes, ByVal IDDoklad As Integer, _
        ByVal Castka As Double, ByVal IDMenaUhrady As Integer, ByVal IDUhrada As Integer) As Integer

        End Function

        ''' <summary>
        ''' Shared positional counterpart of CreateInternal using the same duplicate guard, rate
        ''' choice and UPDATE; returns the row ID, or -1 after a logged error.
        ''' </summary>
        Public Shared Function Createold(ByVal IDDoklad As Integer, ByVal IDUhrada As Integer, ByVal IDTyp As PaymentDocTypes, _
        ByVal IDDruh As Integer, ByVal IDMenaCizi As Integer, ByVal Castka As Double, ByVal Datum As Date, _
        Optional ByVal Poznamka As String = "", Optional ByVal SystemUser As Boolean = False, Optional ByVal iKurz As Double = -1, Optional ByVal IsTemporary As Boolean = False) As Integer

            Try

                Dim bIsConversionDifference As Boolean = False
                Select Case IDTyp
                    Case PaymentDocTypes.KurzovyRozdil, PaymentDocTypes.Preceneni
                        bIsConversionDifference = True
                    Case Else
                        bIsConversionDifference = False
                End Select

                Dim IDRecord As Integer = -1
                Using cmd As New SQLCommand
                    If Not bIsConversionDifference Then
                        cmd.CommandText = "SELECT ID from DOKLADY_Uhrady with (nolock) WHERE " & _
                        " ID_Doklad=" & IDDoklad & " AND " & _
                        "       ID_Uhrada=" & IDUhrada & " AND " & _
                        "       ID_Uhrada_Typ=" & CType(IDTyp, Integer)

                        IDRecord = cmd.ScalarInt32(0)
                        If IDRecord > 0 Then Return IDRecord
                    End If

                    IDRecord = Table.AddRow("DOKLADY_Uhrady")

                    Dim Rate As Double
                    If IDMenaCizi = Configuration(Of Config.Global.Currencies.Currency).O.SystemCurrrency Then
                        Rate = 1
                    Else
                        Rate = Culture.ExRates.ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes.Payment, IDMenaCizi, Datum, -1).exRate
                    End If

                    ' As in CreateInternal, any iKurz other than -1 overrides the looked-up rate.
                    If iKurz <> -1 Then Rate = iKurz

                    Dim query As New Database.Query

                    If Not Configuration(Of Config.Global.Currencies.Currency).O.RateDivide Then
                        With query
                            .Append("UPDATE     DOKLADY_Uhrady ")
                            .Append("SET        ID_Doklad=" & IDDoklad & ", ")
                            .Append("           ID_Uhrada=" & IDUhrada & ", ")
                            .Append("           ID_Uhrada_Typ=" & CType(IDTyp, Integer) & ", ")
                            .Append("           ID_Uhrada_Druh=" & IDDruh & ", ")
                            .Append("           Datum=" & cmd.AddParameter("Datum", SqlDbType.DateTime, Datum) & " , ")
                            .Append("           ID_Mena=" & CType(Configuration(Of Config.Global.Currencies.Currency).O.SystemCurrrency, Integer) & ", ")
                            .Append("           ID_Mena_Cizi=" & IDMenaCizi & ", ")
                            .Append("           Castka=" & cmd.AddParameter("Castka", SqlDbType.Decimal, (Castka * Rate)) & ", ")
                            .Append("           Castka_Cizi=" & cmd.AddParameter("Castka_Cizi", SqlDbType.Decimal, (If(bIsConversionDifference, 0, Castka))) & ", ")
                            .Append("           Kurz=" & cmd.AddParameter("Kurz", SqlDbType.Decimal, If(IDTyp = PaymentDocTypes.KurzovyRozdil, 0, Rate)) & ", ")
                            .Append("           Poznamka=" & cmd.AddParameter("Poznamka", SqlDbType.NVarChar, Left(Poznamka, 80)) & ", ")
                            .Append("           ID_Uzivatel=" & If(SystemUser, -3, Session.Info.User.ID) & ", ")
                            .Append("           IsTemporary=" & If(IsTemporary, 1, 0) & " ")
                            .Append("WHERE      ID=" & IDRecord)
                        End With
                        cmd.CommandText = query.Text
                    Else
                        With query
                            .Append("UPDATE     DOKLADY_Uhrady ")
                            .Append("SET        ID_Doklad=" & IDDoklad & ", ")
                            .Append("           ID_Uhrada=" & IDUhrada & ", ")
                            .Append("           ID_Uhrada_Typ=" & CType(IDTyp, Integer) & ", ")
                            .Append("           ID_Uhrada_Druh=" & IDDruh & ", ")
                            .Append("           Datum=" & cmd.AddParameter("Datum", SqlDbType.DateTime, Datum) & " , ")
                            .Append("           ID_Mena=" & CType(Configuration(Of Config.Global.Currencies.Currency).O.SystemCurrrency, Integer) & ", ")
                            .Append("           ID_Mena_Cizi=" & IDMenaCizi & ", ")
                            .Append("           Castka=" & cmd.AddParameter("Castka", SqlDbType.Decimal, Castka / Rate) & ", ")
                            .Append("           Castka_Cizi=" & cmd.AddParameter("Castka_Cizi", SqlDbType.Decimal, (If(bIsConversionDifference, 0, Castka))) & ", ")
                            .Append("           Kurz=" & cmd.AddParameter("Kurz", SqlDbType.Decimal, If(bIsConversionDifference, 0, Rate)) & ", ")
                            .Append("           Poznamka=" & cmd.AddParameter("Poznamka", SqlDbType.NVarChar, Left(Poznamka, 80)) & ", ")
                            .Append("           ID_Uzivatel=" & If(SystemUser, -3, Session.Info.User.ID) & ", ")
                            .Append("           IsTemporary=" & If(IsTemporary, 1, 0) & " ")
                            .Append("WHERE      ID=" & IDRecord)
                        End With
                        cmd.CommandText = query.Text
                    End If
                    cmd.ExecuteNonQuery()

                    Return IDRecord

                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return -1
            Finally
                ' FinalizeDocument runs on every exit path, as in CreateInternal.
                FinalizeDocument(IDDoklad)
            End Try
        End Function

        ''' <summary>
        ''' Books an imported payment for a document and returns -1 on error; the amount is split
        ''' into system and foreign parts using the document's currencies and a rate from
        ''' _GetExchnageRateCNB, and related documents are settled in every case.
        ''' </summary>
        Public Shared Function CreateByImport(ByVal IDDoklad As Integer, _
                                              ByVal iCastka As Double, _
                                              ByVal Datum As Date, _
                                              ByVal IsCiziMena As Boolean, _
                                              ByVal BalanceAmount As Boolean, _
                                              ByVal PaymentForm As PaymentImportType, Optional ByVal Reversed As Boolean = False, Optional ByVal Reason As String = "") As Integer

            Try
                Using cmd As New SQLCommand

                    'Zjisteni meny dokladu
                    Dim IDSystemCurrency As Integer = -1
                    ' The document's ID_Mena and ID_Mena_Cizi are read separately; a missing
                    ' document gives -1 for both.
                    cmd.CommandText = "SELECT ID_Mena FROM DOKLADY with(nolock) WHERE ID= " & IDDoklad
                    IDSystemCurrency = cmd.ScalarInt32(-1)
                    Dim IDCizi As Integer = -1
                    cmd.CommandText = "SELECT ID_Mena_Cizi FROM DOKLADY with(nolock) WHERE ID= " & IDDoklad
                    IDCizi = cmd.ScalarInt32(-1)

                    Dim Kurz As New Culture.ExRates.ExchangeRate

                    'Pokud je vystavena v cizi mene, pak ziskat kurz
                    If IDCizi <> Configuration(Of Config.Global.Currencies.Currency).O.SystemCurrrency Then
                        ' Only a document in a foreign currency gets a looked-up rate; otherwise
                        ' Kurz stays a freshly constructed ExchangeRate and its exRate is what
                        ' gets written to Kurz.
                        Kurz = Culture.ExRates.ExchangeRate._GetExchnageRateCNB(IDCizi, Datum)
                    End If

                    Dim Castka, CastkaCizi As Double
                    Dim iCastka_Uhrady As Double = 0
                    ' Without Reversed, iCastka is the system amount and the foreign amount is
                    ' derived, e.g. iCastka 2500 at rate 25 with RateDivide off gives CastkaCizi
                    ' 100; with Reversed, iCastka is the foreign amount and Castka is derived with
                    ' the same operator.
                    If Not Reversed Then
                        'Pokud existuje cizi castka na dokladu
                        If IsCiziMena Then
                            'Ziskat cizi castku
                            Castka = iCastka
                            'Podle zpusobu prepoctu kurzu..převést částku
                            If Not Configuration(Of Config.Global.Currencies.Currency).O.RateDivide Then
                                CastkaCizi = iCastka / Kurz.exRate
                            Else
                                CastkaCizi = iCastka * Kurz.exRate
                            End If
                        Else
                            ' Without a foreign amount both columns get iCastka unchanged.
                            Castka = iCastka
                            CastkaCizi = iCastka
                        End If
                    Else
                        If IsCiziMena Then
                            'Ziskat cizi castku
                            CastkaCizi = iCastka
                            'Podle zpusobu prepoctu kurzu..převést částku
                            If Not Configuration(Of Config.Global.Currencies.Currency).O.RateDivide Then
                                Castka = CastkaCizi / Kurz.exRate
                            Else
                                Castka = CastkaCizi * Kurz.exRate
                            End If
                        Else
                            Castka = iCastka
                            CastkaCizi = iCastka
                        End If
                    End If

                    ' Maps the import form to a payment type code; any other form is stored as -1.
                    Dim IDTyp As Integer = -1
                    Select Case PaymentForm
                        Case PaymentImportType.E_CASH_IN
                            IDTyp = 2
                        Case PaymentImportType.E_CASH_OUT
                            IDTyp = 20
                        Case PaymentImportType.E_TRANSFER
                            IDTyp = 1
                        Case Else
                            IDTyp = -1
                    End Select

                    ' Values are embedded in the SQL text through ToSQLDate and ToSQLFormat;
                    ' Castka_Uhrady repeats Castka and ID_Mena_Uhrady repeats the document's
                    ' foreign currency.
                    Dim IDUhrada As Integer = Table.AddRow("DOKLADY_Uhrady")
                    cmd.CommandText = "UPDATE     DOKLADY_Uhrady SET" & _
                            "			ID_Doklad=" & IDDoklad & ", " & _
                            "					ID_Uhrada= -1 , " & _
                            "					ID_Uhrada_Typ= " & IDTyp & " , " & _
                            "					ID_Uhrada_Druh= -1 , " & _
                            "					Datum=" & Ixleza.ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(Datum) & " , " & _
                            "					Mena='---' , " & _
                            "					ID_Mena=" & IDSystemCurrency & ", " & _
                            "					ID_Mena_Cizi=" & IDCizi & ", " & _
                            "					ID_Mena_Uhrady=" & IDCizi & ", " & _
                            "					Castka=" & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(Castka) & ", " & _
                            "					Castka_Cizi=" & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(CastkaCizi) & ", " & _
                            "					Castka_Uhrady = " & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(Castka) & ", " & _
                            "					Kurz=" & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(Kurz.exRate) & ", "

                    ' The note is added only when Reason is not empty, cut to 150 characters and
                    ' bound as a parameter.
                    If Reason.Length > 0 Then cmd.CommandText += "                 Poznamka=" & cmd.AddParameter("Poznamka", SqlDbType.NVarChar, Left(Reason, 150)) & ", "

                    ' A session user ID that is not positive is stored as -1.
                    cmd.CommandText += "                 ID_Uzivatel=" & If(Session.Info.User.ID > 0, Session.Info.User.ID, -1) & _
                            " WHERE      ID=" & IDUhrada

                    cmd.ExecuteNonQuery()

                    ' Balancing runs only for foreign-currency imports with BalanceAmount set; the
                    ' tolerance is a percentage of the absolute total, e.g. 2 percent of a foreign
                    ' total of 500 allows a remainder of 10.
                    If BalanceAmount And IsCiziMena Then
                        Dim im As Double = 0
                        Dim invAmount As InvoiceAmount = Invoice.GetAmount(IDDoklad)
                        Dim Tolerance As Double = Configuration(Of Output).O.PaymentTolerancePercent

                        Dim ToleranceEx As Double = CType((Math.Abs(invAmount.Total) / 100), Double) * Tolerance
                        Dim ToleranceExRate As Double = CType((Math.Abs(invAmount.TotalForeign) / 100), Double) * Tolerance

                        ' A normal import compares the foreign remainder with the foreign
                        ' tolerance; a reversed one compares the domestic remainder with the
                        ' domestic tolerance.
                        If Not Reversed Then
                            If invAmount.PaidRemainingForeign <= ToleranceExRate Then
                                FinalizeDocument(IDDoklad)
                            End If
                        Else
                            If invAmount.PaidRemaining <= ToleranceEx Then
                                FinalizeDocument(IDDoklad)
                            End If
                        End If
                    End If
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return -1
            Finally
                ' Linked factoring and offsetting documents are settled on every exit, including
                ' errors.
                DorovnatSouvisejici(IDDoklad)
            End Try
        End Function


        ''' <summary>
        ''' Clears the document's Je_Uhrazeno flag; errors are only logged.
        ''' </summary>
        Public Shared Sub ResetPaymentStatus(ByVal DocID As Integer)
            Try
                Using cmd As New SQLCommand
                    cmd.CommandText = "UPDATE DOKLADY SET Je_Uhrazeno=0 WHERE ID=" & DocID
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Deletes every payment of the document without touching dependent cash documents and
        ''' returns False when the document has none.
        ''' </summary>
        Public Shared Function DeleteOldPayments(ByVal DocID As Integer) As Boolean
            Dim ret As Boolean = False
            Try
                Using cmd As New SQLCommand
                    cmd.CommandText = "SELECT ID FROM DOKLADY_Uhrady with (nolock) WHERE ID_Doklad=" & DocID
                    While cmd.Read
                        ' ret is overwritten on each row, so the result reflects only the last
                        ' deletion; the status reset runs after each successful one.
                        ret = Payment.Delete(cmd.ReadInt32("ID", -1), False).Success
                        If ret Then ResetPaymentStatus(DocID)
                    End While
                End Using
            Catch ex As Exception
                ' Unlike most methods here, errors propagate to the caller.
                Throw ex
            End Try
            Return ret
        End Function

        ''' <summary>
        ''' Books correction payments so that a document whose remainder lies within tolerance ends
        ''' at zero, then settles linked documents.
        ''' </summary>
        Public Shared Sub FinalizeDocument(ByVal IDDocument As Integer)

            Try

                Try
                    Dim invAmount As InvoiceAmount = Invoice.GetAmount(IDDocument)
                    Dim Tolerance As Double = Configuration(Of Output).O.PaymentTolerancePercent
                    ' Tolerances are percentages of the absolute totals, e.g. a total of 10000
                    ' with tolerance 0.5 allows a domestic remainder of 50.
                    Dim ToleranceEx As Double = CType((Math.Abs(invAmount.Total) / 100), Double) * Tolerance
                    Dim ToleranceExRate As Double = CType((Math.Abs(invAmount.TotalForeign) / 100), Double) * Tolerance

                    ' At 100 percent the whole absolute total is accepted as a remainder.
                    If Tolerance = 100 Then
                        ToleranceEx = Math.Abs(invAmount.Total)
                        ToleranceExRate = Math.Abs(invAmount.TotalForeign)
                    End If


                    ' A fully settled document needs no correction; the Exit Sub still passes
                    ' through the outer Finally, so related documents are settled anyway.
                    If invAmount.PaidRemaining = 0 And invAmount.PaidRemainingForeign = 0 Then Exit Sub
                    ' Corrections are dated at the last received payment rather than today.
                    Dim LastPaymentDate As Date = Invoices.InvoicePayments.LastReceivedDate(IDDocument)

                    '----------------------------------------------------------------------------------------------------
                    'Plneni v tuzemske mene
                    '----------------------------------------------------------------------------------------------------
                    If invAmount.CurrencyForeignID = invAmount.CurrencyID Then

                        ' For a document in one currency a rounding payment for the domestic
                        ' remainder is booked when that remainder is within tolerance.
                        If invAmount.PaidRemaining <> 0 And CType(Math.Abs(invAmount.PaidRemainingForeign), Double) <= ToleranceEx Then
                            Dim ID As Integer = Create(New Payment.CreateParams(LastPaymentDate, PaymentDocTypes.HaleroveDorovnani, IDDocument, invAmount.PaidRemaining, invAmount.CurrencyID)).ID
                        End If

                        '----------------------------------------------------------------------------------------------------
                        'Plneni v cizi mene
                        '----------------------------------------------------------------------------------------------------
                    ElseIf invAmount.CurrencyForeignID <> invAmount.CurrencyID Then

                        ' For a foreign document the foreign remainder is rounded off first, in
                        ' the foreign currency.
                        If invAmount.PaidRemainingForeign <> 0 And CType(Math.Abs(invAmount.PaidRemainingForeign), Double) <= ToleranceExRate Then
                            Dim ID As Integer = Create(New Payment.CreateParams(LastPaymentDate, PaymentDocTypes.HaleroveDorovnani, IDDocument, invAmount.PaidRemainingForeign, invAmount.CurrencyForeignID)).ID
                        End If

                        'Vypocteni kurzoveho rozdilu
                        invAmount = Invoice.GetAmount(IDDocument)
                        'Pokud doslo k nulovani v tuzemske mene, a v cizi neni roven 0, pak vyzadovat kurzovy rozdil
                        If invAmount.PaidRemaining <> 0 And CType(invAmount.PaidRemainingForeign, Double) = 0 Then
                            ' Amounts are reloaded after the rounding payment; a domestic
                            ' remainder left while the foreign one is zero is booked as a
                            ' KurzovyRozdil payment, which CreateInternal stores with Castka_Cizi
                            ' 0.
                            Dim ID As Integer = Create(New Payment.CreateParams(LastPaymentDate, PaymentDocTypes.KurzovyRozdil, IDDocument, invAmount.PaidRemaining, invAmount.CurrencyID)).ID
                        End If

                    End If
                Catch ex As Exception
                    ' Errors are logged here so that the outer Finally still settles linked
                    ' documents.
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            Finally
                DorovnatSouvisejici(IDDocument)
            End Try

        End Sub
        ''' <summary>Tato metoda vytvori zaznam o uhrade dolada v pripade kurzoveho rozdilu</summary>
        Public Shared Function Reevaluate(ByVal IDDoklad As Integer, ByVal Datum As Date) As Boolean
            ' A rate of 0 tells the next overload to look the rate up for Datum.
            Return Reevaluate(IDDoklad, Datum, 0)
        End Function
        ''' <param name="ExRate">If exRate is provided (different from 0) it is used, otherwise it is obtained for the given Date</param>
        Public Shared Function Reevaluate(ByVal IDDoklad As Integer, ByVal Datum As Date, ByVal ExRate As Double) As Boolean
            ' Books a Preceneni payment for the gap between the domestic remainder and the foreign
            ' remainder valued at the rate, and returns True only when such a payment was created.
            Dim AmountDocument As InvoiceAmount = Invoice.GetAmount(IDDoklad)
            'Pro plneni v cizi mene
            If AmountDocument.CurrencyID <> AmountDocument.CurrencyForeignID Then
                'Pokud je doklad zaplacen ve foreign mene
                If AmountDocument.PaidRemainingForeign > 0 Then
                    'Muzu udelat Kurzovy rozdil
                    Dim Rate As Double
                    ' A nonzero ExRate is used as given; 0 means the payment-purpose rate of the
                    ' foreign currency on Datum.
                    If ExRate <> 0 Then
                        Rate = ExRate
                    ElseIf ExRate = 0 Then
                        Rate = Culture.ExRates.ExchangeRate.GetExRate(ElvaLia.Culture.ExRates.ExRatePurposes.Payment, CType(AmountDocument.CurrencyForeignID, Integer), Datum, -1).exRate
                    End If
                    Dim KurzovlastKorekce As Double = 0
                    If Configuration(Of Config.Global.Currencies.Currency).O.RateDivide Then
                        KurzovlastKorekce = AmountDocument.PaidRemainingForeign / Rate
                    Else
                        KurzovlastKorekce = AmountDocument.PaidRemainingForeign * Rate
                    End If
                    ' Example with RateDivide off: a foreign remainder of 10 at rate 25 is worth
                    ' 250, so a domestic remainder of 260 gives a difference of 10.
                    Dim KurzovyRozdil As Double = AmountDocument.PaidRemaining - KurzovlastKorekce

                    ' Differences up to 0.001 are treated as floating-point noise and book
                    ' nothing.
                    If Math.Abs(KurzovyRozdil) > 0.001 Then
                        ' iKurz 1 makes CreateInternal store Castka equal to KurzovyRozdil, and
                        ' the note records the rate with four decimals, e.g. "Exchange rate:
                        ' 25.0000".
                        Dim ID As Integer = Create(New Payment.CreateParams(IDDoklad, -1, PaymentDocTypes.Preceneni, -1, AmountDocument.CurrencyID, KurzovyRozdil, Datum, "Exchange rate: " & Rate.ToString("#0.0000"), False, 1, False)).ID
                        Return True
                    End If

                End If
            End If
            ' False covers documents in one currency, a foreign remainder that is zero or
            ' negative, and a negligible difference.
            Return False
        End Function

        Public Shared Sub DorovnatSouvisejici(ByVal IDDoklad As Integer)
            Try

                ' The last received payment date is used as the date of the payments booked for
                ' linked documents.
                Dim LastPaymentDate As Date = Invoices.InvoicePayments.LastReceivedDate(IDDoklad)

                ' Linked documents are paid only once this document's state is Paid; each helper
                ' returns at once unless the ID is of its own document type.
                If Invoice.GetAmount(IDDoklad).PaymentState = PaymentStates.Paid Then
                    DOKLADY_Factoring_UhraditSouvisejiciDoklady(IDDoklad, LastPaymentDate)
                    DOKLADY_Zapocet_UhraditSouvisejiciDoklady(IDDoklad, LastPaymentDate)
                End If

            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Pays each document listed in DOKLADY_Factoring for this factoring document with a
        ''' Factoring payment dated Datum; errors are logged.
        ''' </summary>
        Public Shared Sub DOKLADY_Factoring_UhraditSouvisejiciDoklady(ByVal IDFactoring As Integer, ByVal Datum As Date)
            If Not Documents.Document(Of Internal.Factoring, Internal.FactoringAmount, Internal.FactoringItem).IsTypeOf(IDFactoring) Then Exit Sub
            Try

                Using cmd As New SQLCommand
                    cmd.CommandText = "SELECT * FROM DOKLADY_Factoring with (nolock) where ID_Factoring=" & IDFactoring

                    While cmd.Read()

                        Dim Castka As Double = cmd.ReadDouble("Castka")
                        Dim IDCurrency As ElvaLia.Culture.Currencies = cmd.ReadEnum(Of ElvaLia.Culture.Currencies)("ID_Mena")
                        Dim IDDoklad As Integer = cmd.ReadInt32("ID_Doklad", -1)
                        ' The rate is the factoring document's ExRate, re-read for each row and
                        ' passed as iKurz.
                        Dim ExRate As Double = CType(Invoice.GetAmount(IDFactoring).ExRate, Double)

                        ' The (document, factoring ID, Factoring type) triple is what
                        ' CreateInternal's duplicate lookup matches, and IDDruh is fixed at 1.
                        Dim paymentParams As New Payment.CreateParams(IDDoklad, IDFactoring, PaymentDocTypes.Factoring, 1, IDCurrency, Castka, Datum, "", False, ExRate, False)
                        Dim IDuhrada As Integer = Create(paymentParams).ID

                        Dim amount As InvoiceAmount = Invoice.GetAmount(IDFactoring)
                    End While
                End Using

            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Pays each document listed in DOKLADY_Zapocty for this offsetting document with a Zapocet
        ''' payment using the row's foreign amount, currency and rate; errors are logged.
        ''' </summary>
        Public Shared Sub DOKLADY_Zapocet_UhraditSouvisejiciDoklady(ByVal IDZapocet As Integer, ByVal Datum As Date)
            If Not Documents.Document(Of Internal.Offsetting, Internal.OffsettingAmount, Internal.OffsettingItem).IsTypeOf(IDZapocet) Then Exit Sub
            Try
                Using cmd As New SQLCommand

                    cmd.CommandText = "SELECT * FROM DOKLADY_Zapocty with (nolock) where ID_Zapocet=" & IDZapocet

                    'dokumenty které mají byt dorovnané ve stejné mene jako FA
                    While cmd.Read()

                        Dim Castka As Double

                        Dim Datum_uhrady As Date
                        ' An offsetting document with a zero total is dated by its issue date;
                        ' otherwise by its last received payment.
                        If CType(Invoice.GetAmount(IDZapocet).Total, Double) = 0 Then
                            Datum_uhrady = Internal.Offsetting.DateIssued(IDZapocet)
                        Else
                            Datum_uhrady = Invoices.InvoicePayments.LastReceivedDate(IDZapocet)
                        End If

                        Dim CiziCastka As Double = cmd.ReadDouble("Castka_Pouzita_Cizi")
                        Dim IDCurrency As ElvaLia.Culture.Currencies = cmd.ReadEnum(Of ElvaLia.Culture.Currencies)("ID_Mena_Cizi")
                        Dim IDDoklad As Integer = cmd.ReadInt32("ID_Doklad", -1)
                        Dim ExRate As Double = cmd.ReadDouble("Kurz")

                        ' The amount is negated for received documents, e.g. 300 becomes -300, and
                        ' kept as is for others.
                        If Invoice.Position(IDDoklad) = DocumentPosition.Received Then Castka = CiziCastka * -1 Else Castka = CiziCastka
                        Dim paymentParams As New Payment.CreateParams(IDDoklad, IDZapocet, PaymentDocTypes.Zapocet, 1, IDCurrency, Castka, Datum_uhrady, "", False, ExRate, False)
                        Dim IDuhrada As Integer = Create(paymentParams).ID
                        ' When the offset rate is not 1, the linked document is finalized to
                        ' absorb rounding or exchange differences, which also settles its own
                        ' linked documents.
                        If ExRate <> 1 Then FinalizeDocument(IDDoklad)
                    End While
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' True when the enum member carries the WireTransferCustomerOnly attribute; a value with
        ''' no named member has no field, so the attribute lookup throws instead of returning False.
        ''' </summary>
        Public Shared ReadOnly Property PaymentForWireTransferCustomerOnly(Payment As PaymentMethods) As Boolean
            Get
                Dim f = GetType(PaymentMethods).GetField(Payment.ToString())
                Dim attr = DirectCast(f.GetCustomAttribute(GetType(ElvaLia.Culture.WireTransferCustomerOnly)), ElvaLia.Culture.WireTransferCustomerOnly)
                If (attr IsNot Nothing) Then
                    Return True
                End If
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Same reflection lookup as above, for the PaymentInAdvance attribute.
        ''' </summary>
        Public Shared ReadOnly Property IsPaymentInAdvance(Payment As PaymentMethods) As Boolean
            Get
                Dim f = GetType(PaymentMethods).GetField(Payment.ToString())
                Dim attr = DirectCast(f.GetCustomAttribute(GetType(PaymentInAdvance)), PaymentInAdvance)
                If (attr IsNot Nothing) Then
                    Return True
                End If
                Return False
            End Get
        End Property
        Public Shared ReadOnly Property PaymentMethodName(Method As PaymentMethods) As String
            Get
                ' Delegates to the Translate extension on the enum value.
                Return Method.Translate
            End Get

        End Property

        ''' <summary>
        ''' Get is True only when the stored value is 1; NULL, a missing row or an error give False.
        ''' Set writes 1 or 0 and only logs errors.
        ''' </summary>
        Public Shared Property IsTemporary(ByVal ID As Integer) As Boolean
            Get
                Try
                    Using cmd As New SQLCommand
                        cmd.CommandText = "SELECT isnull(IsTemporary,0) FROM DOKLADY_Uhrady with (nolock) WHERE ID=" & ID

                        Return cmd.ScalarInt32(0) = 1
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Get
            Set(value As Boolean)
                Try
                    Using cmd As New SQLCommand
                        cmd.CommandText = "UPDATE DOKLADY_Uhrady SET IsTemporary=" & If(value, 1, 0) & " WHERE ID=" & ID
                        cmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Deletes one payment after the permission and closed-period checks, optionally removing
        ''' linked cash documents first; any refusal returns Success False with a message.
        ''' </summary>
        Public Shared Function Delete(ByVal ID As Integer, ByVal DeleteDependent As Boolean) As ElvaLia.General.DeleteRecordResult
            If Not Controler.OveritOpravneni(463, False) Then Return New ElvaLia.General.DeleteRecordResult(False, "Access denied")
            ' Datum(ID) falls back to Date.Now for a missing payment, so such an ID is checked
            ' against the current period.
            If Locking.Uzamceno(Payment.Datum(ID), Locking.GetStredisko(ID, LockingAgendaType.Uhrada)) Then Return New ElvaLia.General.DeleteRecordResult(False, "Payment is within closed period and can not be deleted.")

            If DeleteDependent Then
                ' A failed dependent deletion stops here, leaving the payment row in place.
                Dim result As ElvaLia.General.DeleteRecordResult = DeleteConnectedDocuments(ID)
                If Not result.Success Then Return result
            End If

            Try
                Using cmd As New SQLCommand
                    cmd.CommandText = "DELETE DOKLADY_Uhrady WHERE ID=" & ID
                    cmd.ExecuteNonQuery()
                End Using
                Return New ElvaLia.General.DeleteRecordResult(True)
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return New ElvaLia.General.DeleteRecordResult(False, ex.Message.ToString)
            End Try
        End Function

        ''' <summary>
        ''' Removes cash documents linked to the payment, but only after every one of them has
        ''' passed the checks, so a refusal deletes nothing.
        ''' </summary>
        Private Shared Function DeleteConnectedDocuments(ByVal ID As Integer) As ElvaLia.General.DeleteRecordResult
            If Not Controler.OveritOpravneni(902) Then Return New ElvaLia.General.DeleteRecordResult(False, "No access right")
            '---------------- Metoda pro smazání navazaného pokladního dokladu v pripade smazani prijmoveho dokladu ----------
            Try
                Using cmd As New SQLCommand
                    Dim cmdreader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    Dim IDinvoice As Integer = Payment.IDDocument(ID)
                    ' A payment whose invoice was printed on the fiscal module is refused
                    ' outright.
                    If Issued.Invoice.TisknutoFM(IDinvoice) Then Return New ElvaLia.General.DeleteRecordResult(False, "Printed on fiscal.")
                    'Vytvoreni listu idcek ktere ma iddoklad uhrady
                    Dim IDList As New List(Of Integer)
                    ' Only links of the two cash-document types are collected.
                    cmd.CommandText = "SELECT ID_Uhrada FROM DOKLADY_Uhrady with (nolock) WHERE ID=" & ID & " AND ID_Uhrada_Typ in (" & CType(PaymentDocTypes.VydajovyDoklad, Integer) & "," & CType(PaymentDocTypes.PrijmovyDoklad, Integer) & ") and ID_Uhrada is not null "
                    cmdreader = cmd.ExecuteReader

                    'Napln list
                    While cmdreader.Read()
                        ' Contains skips IDs already listed, so each cash document is checked and
                        ' deleted once.
                        If IDList.Contains(cmdreader("ID_Uhrada")) = False Then IDList.Add(cmdreader("ID_Uhrada"))
                    End While
                    ' The reader is closed before the same command runs the queries in the loops
                    ' below.
                    cmdreader.Close()

                    'Kontrola zda tyto uhrady nejsou pouzity jinou uhradou
                    For Each Item In IDList
                        ' An EET-printed cash document is refused in both modes; only the message
                        ' differs when DebugMode is on.
                        If CashDesk.CashDocument.TisknutoEET(Item) Then
                            If Configuration(Of EET.EETSettings).O.DebugMode = True Then
                                Return New ElvaLia.General.DeleteRecordResult(False, "DEBUG MODE: Pokladní doklad je tisknut přes EET a nelze ho tedy odstranit. (V debug módu je akce povolena - později bude zakázána)")
                            Else
                                Return New ElvaLia.General.DeleteRecordResult(False, "Pokladní doklad je tisknut přes EET a nelze ho tedy odstranit")
                            End If
                        End If
                        If CashDesk.CashDocument.TisknutoFM(Item) Then Return New ElvaLia.General.DeleteRecordResult(False, "Pokladní doklad je tisknut přes fiskální modul a nelze ho tedy odstranit.")
                        ' A cash document also referenced by another payment row is refused, since
                        ' deleting it would affect that payment too.
                        cmd.CommandText = "SELECT Count(ID) FROM DOKLADY_Uhrady with (nolock) WHERE ID_Uhrada=" & Item & " AND ID !=" & ID & " AND ID_Uhrada_Typ in (" & CType(PaymentDocTypes.VydajovyDoklad, Integer) & "," & CType(PaymentDocTypes.PrijmovyDoklad, Integer) & ")"
                        Dim res As Integer = cmd.ScalarInt32()
                        If res > 0 Then Return New ElvaLia.General.DeleteRecordResult(False, "Pokladní doklad má vazbu na více daňových dokladů a nelze ho tedy odstranit.")
                    Next

                    'Odstranění prijmového dokladu
                    For Each Item In IDList
                        cmd.CommandText = ""
                        ' Each pass deletes the cash document and its EET records of TypDokladu 1
                        ' in one batch.
                        cmd.CommandText = _
                        "DELETE DOKLADY_PrijmoveDoklady WHERE ID=" & Item & " " & vbNewLine & _
                        "DELETE CS_EET_Trzby WHERE TypDokladu=1 AND ID_Doklad=" & Item & " "
                        cmd.ExecuteNonQuery()
                    Next
                End Using
                Return New ElvaLia.General.DeleteRecordResult(True)
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return New ElvaLia.General.DeleteRecordResult(False, ex.Message.ToString)
            End Try
        End Function

        ''' <summary>
        ''' Deletes every cash-type payment row that points to the given cash document; returns
        ''' False when permission is denied or an error is logged.
        ''' </summary>
        Public Shared Function DeleteByPaymentID(ByVal IDPayment As Integer) As Boolean
            If Not Controler.OveritOpravneni(463) Then Return False
            '---------------- Metoda pro smazání navazaného pokladního dokladu v pripade smazani prijmoveho dokladu ----------
            Try
                Using cmd As New SQLCommand
                    cmd.CommandText = "DELETE DOKLADY_Uhrady  WHERE ID_Uhrada=" & IDPayment & " AND ID_Uhrada_Typ in (" & CType(PaymentDocTypes.VydajovyDoklad, Integer) & "," & CType(PaymentDocTypes.PrijmovyDoklad, Integer) & ")"
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
            Return True
        End Function

        Public Shared ReadOnly Property IDDocument(ByVal ID As Integer) As Integer
            Get
                Try
                    Using cmd As New SQLCommand("SELECT ID_Doklad FROM DOKLADY_Uhrady WITH (NOLOCK) WHERE ID=" & ID)
                        ' Returns -1 when the payment row does not exist; errors propagate to the
                        ' caller.
                        Return cmd.ScalarInt32(-1)
                    End Using
                Catch ex As Exception
                    Throw ex
                End Try
            End Get
        End Property
        Public Shared ReadOnly Property Datum(ByVal ID As Integer) As Date
            Get
                Try
                    Using cmd As New SQLCommand
                        cmd.CommandText = "SELECT Datum FROM DOKLADY_Uhrady with (nolock) WHERE ID=" & ID
                        ' Returns Date.Now when the date is missing or the query fails.
                        Return cmd.ScalarDate(Date.Now)
                    End Using
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return Date.Now
                End Try
            End Get
        End Property


    End Class

End Namespace
