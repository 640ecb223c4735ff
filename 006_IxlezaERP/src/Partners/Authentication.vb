Imports Ixleza.ERP.Catalogs
Imports Ixleza.ERP.Errors

Namespace Partners

    ''' <summary>
    ''' Carries the outcome of a partner login: a status held by the base class plus, on success,
    ''' the partner, branch and user IDs, settings loaded for them at login time, and a fresh token
    ''' with its expiry.
    ''' </summary>
    Public Class Authentication
        Inherits ElvaLia.Security.AuthenticationBase

        ''' <summary>
        ''' System branch resolved from the partner branch at login. It stays -1 whenever the status
        ''' is not Success.
        ''' </summary>
        Public ReadOnly Property IDBranch As Integer
        Public ReadOnly Property IDPartner As Integer
        Public ReadOnly Property IDPartnerBranch As Integer
        Public ReadOnly Property IDPartnerUser As Integer
        Public ReadOnly Property Country As ElvaLia.Culture.Countries
        Public ReadOnly Property Warehouses As Customer.AssignedWarehouses
        Public ReadOnly Property WarehousesExternal As Supplier.SupplierWhsConfigAll
        Public ReadOnly Property IDPartnerCurrency As ElvaLia.Culture.Currencies
        ''' <summary>
        ''' On success this is a new GUID with dashes removed and upper-cased, giving 32 hex
        ''' characters. It is empty for failed logins.
        ''' </summary>
        Public ReadOnly Property Token As String
        Public ReadOnly Property TokenEnabled As Boolean
        ''' <summary>
        ''' Computed once at construction from the configured token validity. It is left at the Date
        ''' default when authentication failed.
        ''' </summary>
        Public ReadOnly Property ValidTo As Date
        ''' <summary>
        ''' Taken as given from the caller's credentials and not computed here.
        ''' </summary>
        Public ReadOnly Property CredentialsHash As String
        Public ReadOnly Property DeliveryTimesOptions As CatalogItemDeliveryOptionsConfiguration
        ''' <summary>
        ''' An empty list on failure rather than Nothing.
        ''' </summary>
        Public ReadOnly Property AssignedCategories As List(Of Integer)
        Public ReadOnly Property APIConfiguration As Customer.APIAccess
        Public ReadOnly Property ExtendedServices As Customer.ExtendedServices

        ''' <summary>
        ''' Failure constructor: every ID is set to -1 and the culture enums to _notset, so an
        ''' unauthenticated result can be told apart by these defaults. Warehouses and
        ''' WarehousesExternal are left Nothing, and APIConfiguration gets an instance built with
        ''' -1.
        ''' </summary>
        Sub New(Status As ElvaLia.Security.AuthenticationStatus)
            MyBase.New(Status)
            Me._IDBranch = -1
            Me._IDPartner = -1
            Me._IDPartnerBranch = -1
            Me._IDPartnerUser = -1
            Me._Country = ElvaLia.Culture.Countries._notset
            Me._IDPartnerCurrency = ElvaLia.Culture.Currencies._notset
            Me._Token = ""
            Me._TokenEnabled = False
            Me._ValidTo = Nothing
            Me._CredentialsHash = ""
            Me._DeliveryTimesOptions = Nothing
            Me._AssignedCategories = New List(Of Integer)
            Me._APIConfiguration = New Customer.APIAccess(-1)
            Me._ExtendedServices = Nothing
        End Sub

        ''' <summary>
        ''' Success constructor: it first chains to the status constructor with Success so every
        ''' field gets its default, then overwrites the fields with data loaded for the partner and
        ''' branch.
        ''' </summary>
        Sub New(IDPartner As Integer, IDPartnerBranch As Integer, IDPartnerUser As Integer, CredentialsHash As String)
            MyClass.New(ElvaLia.Security.AuthenticationStatus.Success)
            Me._IDPartner = IDPartner
            ' A branch ID of zero or less falls back to the partner ID. For example, (10, 0, ...)
            ' stores IDPartnerBranch 10.
            Me._IDPartnerBranch = If(IDPartnerBranch > 0, IDPartnerBranch, IDPartner)
            Me._IDPartnerUser = IDPartnerUser
            ' These lookups receive the IDPartnerBranch argument as passed, not the fallback value
            ' stored on the line above, so a zero or negative branch ID reaches them unchanged.
            Me._IDBranch = Partner.SystemBranchID(IDPartnerBranch)
            ' Currency is looked up per partner, while country, warehouses and delivery options
            ' below are looked up per branch.
            Me._IDPartnerCurrency = Partner.IDCurrency(IDPartner)
            Me._Country = Partner.IDCountry(IDPartnerBranch)
            Me._Warehouses = Customer.AssignedWarehouses.Load(IDPartnerBranch)
            Me._WarehousesExternal = Customer.WarehousesExternal(IDPartnerBranch)
            Me._DeliveryTimesOptions = New CatalogItemDeliveryOptionsConfiguration(IDPartnerBranch)
            ' Categories, API access and extended services are loaded per partner (the
            ' headquarters, as passed by Authenticate).
            Me._AssignedCategories = Customer.AssignedCategories(IDPartner)
            Me._APIConfiguration = Customer.APIAccess.Load(IDPartner)
            Me._ExtendedServices = Customer.ExtendedServices.Load(IDPartner)
            Me._Token = System.Guid.NewGuid.ToString.Replace("-", "").ToUpper
            ' Uses local time. For example, with TokenValiditySeconds at 3600 and a login at
            ' 10:00, ValidTo is 11:00, so any expiry check must also compare against local time.
            Me._ValidTo = DateTime.Now.AddSeconds(Config.Global.API.General.O.TokenValiditySeconds)
            Me._CredentialsHash = CredentialsHash
        End Sub

        ''' <summary>
        ''' Validates credentials and returns an Authentication whose status names the outcome; each
        ''' rejection has its own status. Exceptions raised inside are logged and turned into
        ''' UnexpectedError instead of propagating.
        ''' </summary>
        Shared Function Authenticate(Credentials As Partners.Credentials) As Authentication
            Try

                ' Only username/password credentials are handled, and any other method is rejected
                ' before the database is touched.
                If Credentials.Type <> ElvaLia.Security.AuthenticationMethod.UsernamePassword Then
                    Return New Authentication(ElvaLia.Security.AuthenticationStatus.CredentialsNotSupported)
                End If

                ' A whitespace-only login or password counts as missing. Trim is used only for
                ' this check, and the untrimmed values are used in the query and the comparison.
                If Credentials.Login.Trim.Length = 0 Then
                    Return New Authentication(ElvaLia.Security.AuthenticationStatus.MissingLogin)
                End If

                If Credentials.Password.Trim.Length = 0 Then
                    Return New Authentication(ElvaLia.Security.AuthenticationStatus.MissingPassword)
                End If

                ' Lookup order: person logins (NPLogin in SYSTEM_Kontakty_Osoby) first, then
                ' partner logins (EshopZak_Login in SYSTEM_Kontakty). The first table that matches
                ' decides the result, so a login present in both always resolves to the person
                ' record.
                Using SQL As New ElvaLia.SQLClient.SQLCommand
                    ' TOP 1 without ORDER BY means duplicate logins resolve to whichever row the
                    ' server returns first.
                    SQL.CommandText = $"SELECT TOP 1 ID, ID_Kontakt, NPPassword FROM SYSTEM_Kontakty_Osoby with (nolock) WHERE NPLogin = {SQL.AddParameter("Login", System.Data.SqlDbType.NVarChar, Credentials.Login)} "
                    If SQL.Read Then
                        Dim NPPassword As String = SQL.Reader("NPPassword", "")

                        ' An empty stored password yields AccountIsPassive rather than accepting
                        ' the login.
                        If NPPassword.Length = 0 Then
                            Return New Authentication(ElvaLia.Security.AuthenticationStatus.AccountIsPassive)
                        End If

                        ' String.Equals is an exact, case-sensitive ordinal comparison of the
                        ' stored value with the supplied password.
                        If Not NPPassword.Equals(Credentials.Password) Then
                            Return New Authentication(ElvaLia.Security.AuthenticationStatus.InvalidPassword)
                        End If

                        ' ID_Kontakt is the partner the person belongs to, with -1 when null.
                        ' IDHeadquarters maps it to its headquarters partner, and the archive
                        ' check applies to that headquarters.
                        Dim IDPartnerSource As Integer = SQL.Reader("ID_Kontakt", -1)
                        Dim IDPartner As Integer = Partner.Subsidiary.IDHeadquarters(IDPartnerSource)

                        If Partner.IsArchived(IDPartner) Then
                            Return New Authentication(ElvaLia.Security.AuthenticationStatus.AccountIsPassive)
                        End If

                        ' The headquarters becomes IDPartner, the person's own partner becomes the
                        ' branch, and the person row ID becomes IDPartnerUser.
                        Return New Authentication(IDPartner, IDPartnerSource, SQL.Reader("ID"), Credentials.CredentialsHash)
                    Else
                        ' The fallback reuses the same command object and the same "Login"
                        ' parameter name for the partner-level query.
                        SQL.CommandText = $"SELECT TOP 1 ID, EshopZak_Heslo FROM SYSTEM_Kontakty with (nolock) WHERE EshopZak_Login = {SQL.AddParameter("Login", System.Data.SqlDbType.NVarChar, Credentials.Login)} "
                        If SQL.Read Then
                            Dim NPPassword As String = SQL.Reader("EshopZak_Heslo", "")

                            If NPPassword.Length = 0 Then
                                Return New Authentication(ElvaLia.Security.AuthenticationStatus.AccountIsPassive)
                            End If

                            If Not SQL.Reader("EshopZak_Heslo", "").Equals(Credentials.Password) Then
                                Return New Authentication(ElvaLia.Security.AuthenticationStatus.InvalidPassword)
                            End If

                            ' Here the matched row is itself the partner, which becomes the
                            ' branch, and its headquarters becomes IDPartner.
                            Dim IDPartner As Integer = SQL.Reader("ID", -1)
                            Dim IDPartnerOriginal = Partner.Subsidiary.IDHeadquarters(IDPartner)

                            If Partner.IsArchived(IDPartnerOriginal) Then
                                Return New Authentication(ElvaLia.Security.AuthenticationStatus.AccountIsPassive)
                            End If

                            ' No person row exists on this path, so IDPartnerUser is -1.
                            Return New Authentication(IDPartnerOriginal, IDPartner, -1, Credentials.CredentialsHash)
                        Else
                            Return New Authentication(ElvaLia.Security.AuthenticationStatus.AccountDoesNotExists)
                        End If
                    End If
                End Using
            Catch ex As Exception
                ' Logged with the current method so the log shows which overload failed.
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                Return New Authentication(ElvaLia.Security.AuthenticationStatus.UnexpectedError)
            End Try
        End Function

        ''' <summary>
        ''' Same checks, lookup order and statuses as Authenticate, with the first lookup awaited.
        ''' Changes to one method must be mirrored in the other to keep results identical.
        ''' </summary>
        Shared Async Function AuthenticateAsync(Credentials As Partners.Credentials) As Task(Of Ixleza.ERP.Partners.Authentication)
            Try

                If Credentials.Type <> ElvaLia.Security.AuthenticationMethod.UsernamePassword Then
                    Return New Authentication(ElvaLia.Security.AuthenticationStatus.CredentialsNotSupported)
                End If

                If Credentials.Login.Trim.Length = 0 Then
                    Return New Authentication(ElvaLia.Security.AuthenticationStatus.MissingLogin)
                End If

                If Credentials.Password.Trim.Length = 0 Then
                    Return New Authentication(ElvaLia.Security.AuthenticationStatus.MissingPassword)
                End If

                Using SQL As New ElvaLia.SQLClient.SQLCommand
                    SQL.CommandText = $"SELECT TOP 1 ID, ID_Kontakt, NPPassword FROM SYSTEM_Kontakty_Osoby with (nolock) WHERE NPLogin = {SQL.AddParameter("Login", System.Data.SqlDbType.NVarChar, Credentials.Login)} "
                    If Await SQL.ReadAsync Then
                        Dim NPPassword As String = SQL.Reader("NPPassword", "")

                        If NPPassword.Length = 0 Then
                            Return New Authentication(ElvaLia.Security.AuthenticationStatus.AccountIsPassive)
                        End If

                        If Not NPPassword.Equals(Credentials.Password) Then
                            Return New Authentication(ElvaLia.Security.AuthenticationStatus.InvalidPassword)
                        End If

                        Dim IDPartnerSource As Integer = SQL.Reader("ID_Kontakt", -1)
                        Dim IDPartner As Integer = Partner.Subsidiary.IDHeadquarters(IDPartnerSource)

                        If Partner.IsArchived(IDPartner) Then
                            Return New Authentication(ElvaLia.Security.AuthenticationStatus.AccountIsPassive)
                        End If

                        Return New Authentication(IDPartner, IDPartnerSource, SQL.Reader("ID"), Credentials.CredentialsHash)
                    Else
                        SQL.CommandText = $"SELECT TOP 1 ID, EshopZak_Heslo FROM SYSTEM_Kontakty with (nolock) WHERE EshopZak_Login = {SQL.AddParameter("Login", System.Data.SqlDbType.NVarChar, Credentials.Login)} "
                        ' The fallback lookup is read synchronously here, unlike the awaited first
                        ' query.
                        If SQL.Read Then
                            Dim NPPassword As String = SQL.Reader("EshopZak_Heslo", "")

                            If NPPassword.Length = 0 Then
                                Return New Authentication(ElvaLia.Security.AuthenticationStatus.AccountIsPassive)
                            End If

                            If Not SQL.Reader("EshopZak_Heslo", "").Equals(Credentials.Password) Then
                                Return New Authentication(ElvaLia.Security.AuthenticationStatus.InvalidPassword)
                            End If

                            Dim IDPartner As Integer = SQL.Reader("ID", -1)
                            Dim IDPartnerOriginal = Partner.Subsidiary.IDHeadquarters(IDPartner)

                            If Partner.IsArchived(IDPartnerOriginal) Then
                                Return New Authentication(ElvaLia.Security.AuthenticationStatus.AccountIsPassive)
                            End If

                            Return New Authentication(IDPartnerOriginal, IDPartner, -1, Credentials.CredentialsHash)
                        Else
                            Return New Authentication(ElvaLia.Security.AuthenticationStatus.AccountDoesNotExists)
                        End If
                    End If
                End Using

            Catch ex As Exception
                ' Logged the same way as the synchronous method, then reported as UnexpectedError.
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                Return New Authentication(ElvaLia.Security.AuthenticationStatus.UnexpectedError)
            End Try
        End Function

    End Class

End Namespace
