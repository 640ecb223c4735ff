Imports System.Data
Imports Microsoft.Data.SqlClient
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.SQLExtension
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Security
Imports Ixleza.ElvaLia.SQLClient

Namespace Users
    ''' <summary>
    ''' Carries an authentication status from AuthenticationBase and, on success, the SessionUser
    ''' built for the account.
    ''' </summary>
    Public Class Authentication
        Inherits AuthenticationBase

        ''' <summary>
        ''' Set only by the SessionUser constructor; status-only results leave it Nothing.
        ''' </summary>
        Public ReadOnly Property User As SessionUser

        Public Sub New(Status As AuthenticationStatus)
            MyBase.New(Status)
        End Sub

        Public Sub New(User As SessionUser)
            MyBase.New(AuthenticationStatus.Succes)
            _User = User
        End Sub

        ''' <summary>
        ''' Handles only the Standard credential type; any other type returns UnknownError. A blank
        ''' login is reported before a blank password, and the login is passed as an NVarChar
        ''' parameter.
        ''' </summary>
        Public Shared Function Authenticate(Credentials As Credentials) As Authentication
            Try
                Select Case Credentials.Type
                    Case AuthenticationMethod.Standard
                        If Credentials.Login.Length = 0 Then Return New Authentication(ElvaLia.Security.AuthenticationStatus.UserNameNotProvided)
                        If Credentials.Password.Length = 0 Then Return New Authentication(ElvaLia.Security.AuthenticationStatus.PasswordNotProvided)
                        Using SQL As New ElvaLia.SQLClient.SQLCommand
                            ' The isnull defaults treat a NULL Archivace as not archived and a
                            ' NULL Je_Uzivatel_Aktivni as active. If several accounts share the
                            ' login, only the first row read is used.
                            SQL.CommandText = "SELECT 
        UZIVATELE_Ucty.ID, 
        UZIVATELE_Ucty.Heslo, 
        UZIVATELE.Date_Valid, 
        isnull(UZIVATELE_Ucty.Je_Supervisor,0) as Je_Supervisor
FROM 
           UZIVATELE_Ucty with (nolock) 
            JOIN UZIVATELE with (nolock) ON UZIVATELE_Ucty.ID_Uzivatel=UZIVATELE.ID
WHERE 
         UZIVATELE_Ucty.Login = " & SQL.AddParameter("Login", SqlDbType.NVarChar, Credentials.Login) & "
         AND isnull(UZIVATELE.Archivace,0)=0
         AND isnull(UZIVATELE.Je_Uzivatel_Aktivni,1) = 1 
"
                            If SQL.Read Then
                                ' The stored password is trimmed, but the entered one is compared
                                ' as given with String.Equals, which is ordinal and
                                ' case-sensitive.
                                If SQL.ReadString("Heslo").Trim.Equals(Credentials.Password) Then
                                    'heslo ok
                                    Dim Date_Valid As Date = SQL.ReadDateTime("Date_Valid", Nothing)
                                    ' A NULL Date_Valid reads as Nothing, whose Ticks are 0, so
                                    ' the account is treated as having no expiry date.
                                    If Date_Valid.Ticks > 0 Then
                                        'je zadáno Platnost
                                        If SQL.ReadDateTime("Date_Valid", Nothing) < DateTime.Now And SQL.ReadBoolean("Je_Supervisor") Then
                                            'neplatný - user ma taky supervisora
                                            Return New Authentication(ElvaLia.Security.AuthenticationStatus.UserSessionExpired)
                                        Else
                                            'prihlaseni ok
                                            Return New Authentication(GetSessionUser(Credentials, SQL.ReadInt32("ID")))
                                        End If
                                    Else
                                        'prihlaseni ok
                                        Return New Authentication(GetSessionUser(Credentials, SQL.ReadInt32("ID")))
                                    End If
                                Else
                                    'nespravne heslo
                                    Return New Authentication(ElvaLia.Security.AuthenticationStatus.IncorrectPassword)
                                End If
                            Else
                                'neplatný ucet
                                Return New Authentication(ElvaLia.Security.AuthenticationStatus.UserNotFound)
                            End If
                        End Using
                    ' Any type other than Standard ends here.
                    Case Else
                        Return New Authentication(ElvaLia.Security.AuthenticationStatus.UnknownError)
                End Select
            Catch ex As Exception
                ' This also catches failures inside GetSessionUser, so a broken account row
                ' reports InternalError rather than throwing.
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New Authentication(AuthenticationStatus.InternalError)
            End Try
        End Function

        ''' <summary>
        ''' Uses the same lookup, active/archive filter and Date_Valid rule as Authenticate, but
        ''' checks no password. The session user is built from Credentials with an empty password,
        ''' so its Type is whatever that constructor gives.
        ''' </summary>
        Public Shared Function ReAuthenticate(Login As String) As Authentication
            Try
                If Login.Length = 0 Then Return New Authentication(ElvaLia.Security.AuthenticationStatus.UserNameNotProvided)
                Using SQL As New ElvaLia.SQLClient.SQLCommand
                    SQL.CommandText = "SELECT 
        UZIVATELE_Ucty.ID, 
        UZIVATELE_Ucty.Heslo, 
        UZIVATELE.Date_Valid, 
        isnull(UZIVATELE_Ucty.Je_Supervisor,0) as Je_Supervisor
FROM 
           UZIVATELE_Ucty with (nolock) 
            JOIN UZIVATELE with (nolock) ON UZIVATELE_Ucty.ID_Uzivatel=UZIVATELE.ID
WHERE 
         UZIVATELE_Ucty.Login = " & SQL.AddParameter("Login", SqlDbType.NVarChar, Login) & "
         AND isnull(UZIVATELE.Archivace,0)=0
         AND isnull(UZIVATELE.Je_Uzivatel_Aktivni,1) = 1 
"
                    If SQL.Read Then
                        Dim Date_Valid As Date = SQL.ReadDateTime("Date_Valid", Nothing)
                        If Date_Valid.Ticks > 0 Then
                            'je zadáno Platnost
                            If SQL.ReadDateTime("Date_Valid", Nothing) < DateTime.Now And SQL.ReadBoolean("Je_Supervisor") Then
                                'neplatný - user ma taky supervisora
                                Return New Authentication(ElvaLia.Security.AuthenticationStatus.UserSessionExpired)
                            Else
                                'prihlaseni ok
                                Return New Authentication(GetSessionUser(New Credentials(Login, ""), SQL.ReadInt32("ID")))
                            End If
                        Else
                            'prihlaseni ok
                            Return New Authentication(GetSessionUser(New Credentials(Login, ""), SQL.ReadInt32("ID")))
                        End If
                    Else
                        'neplatný ucet
                        Return New Authentication(ElvaLia.Security.AuthenticationStatus.UserNotFound)
                    End If
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New Authentication(AuthenticationStatus.InternalError)
            End Try
        End Function

        ''' <summary>
        ''' Joins the person row to the account with this ID. It then LEFT JOINs UZIVATELE_Ucty
        ''' again on ID_Skupina to take the group account's Login as the group name, so an account
        ''' without a group gets a NULL Skupina.
        ''' </summary>
        Protected Shared Function GetSessionUser(Credentials As Credentials, IDAccount As Integer) As SessionUser
            Using SQL As New ElvaLia.SQLClient.SQLCommand
                SQL.CommandText = "SELECT
    RTRIM(LTRIM(isnull(Titul_Pred,'') + ' ' + isnull(Jmeno,'') + ' ' + isnull(Prijmeni,'') + ' ' + isnull(Titul_Za,''))) as Jmeno,
    UZIVATELE.ID_Provereni,
    Ucty.ID_Uzivatel,
    Ucty.ID_Skupina,
    Ucty.Heslo,
    Ucty.Pin,
    Ucty.Je_Supervisor,
    Ucty.BlockedModules,
    Skupiny.Login as Skupina
FROM
       UZIVATELE
        JOIN
        (SELECT * FROM UZIVATELE_Ucty where ID=" & IDAccount & ") Ucty
        ON UZIVATELE.ID=Ucty.ID_Uzivatel
        LEFT JOIN
        (SELECT * FROM UZIVATELE_Ucty ) Skupiny
        ON Ucty.ID_Skupina=Skupiny.ID "

                ' Only the first row is used. The full name is built in SQL in the same order as
                ' User.Name.
                Dim Reader As SqlDataReader = SQL.ExecuteReader
                If Reader.Read Then
                    ' NULL columns become "" through ToString, then fall back to -1 for the user
                    ' and group IDs.
                    Dim IDUzivatel As Integer = Reader("ID_Uzivatel").ToString.ToInt32(-1)
                    Dim IDSkupina As Integer = Reader("ID_Skupina").ToString.ToInt32(-1)
                    Dim Jmeno As String = Reader("Jmeno").ToString.Trim
                    Dim Skupina As String = Reader("Skupina").ToString.Trim
                    Dim Heslo As String = Reader("Heslo").ToString.Trim
                    Dim PIN As Integer = Reader("Pin").ToString.ToInt32(Nothing)
                    Dim ID_Provereni As Integer = Reader("ID_Provereni").ToString.ToInt32(Nothing)
                    ' True only when the converted value equals 1.
                    Dim Supervisor As Boolean = If(Reader("Je_Supervisor").ToString.ToInt32() = 1, True, False)
                    Return New SessionUser(IDUzivatel, IDAccount, IDSkupina, Jmeno, Skupina, Supervisor, Heslo, PIN, ID_Provereni, Credentials.Type, InterfaceTypes.StandardV9)
                End If
                ' With no joined row, a placeholder keeps only the account ID and type, with -1
                ' IDs and empty strings. Authenticate and ReAuthenticate still wrap it as a
                ' successful result.
                Return New SessionUser(-1, IDAccount, -1, "", "", False, "", Nothing, Nothing, Credentials.Type, InterfaceTypes.StandardV9)
            End Using
        End Function

    End Class


    ''' <summary>
    ''' Thin subclass that passes a login and password, or a KeyCard, to CredentialBase;
    ''' Authenticate accepts only the Standard type.
    ''' </summary>
    Public Class Credentials
        Inherits CredentialBase

        Public Sub New(Login As String, Password As String)
            MyBase.New(Login, Password)
        End Sub

        Public Sub New(Card As KeyCard)
            MyBase.New(Card)
        End Sub

    End Class

End Namespace
