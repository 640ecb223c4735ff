' Decides whether a user account holds a numbered right. It first looks for a row in
' UZIVATELE_Opravneni under the account's group ID. Only if none is found, and the account is
' flagged for individual rights, does it look under the account's own ID. Time-limited own rows
' count only before their PlatnostDo date. Supervisors, and sessions with the server interface,
' pass without any query. Some granted checks are written to UZIVATELE_Opravneni_Pristupy through
' ZapisPristup. A separate tree type, AccessRightBase, models named rights with read, edit, delete
' and export flags.
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Users.Access
    ''' <summary>
    ''' Both constructors are empty, and the Parent argument is not stored anywhere.
    ''' </summary>
    Public Class AccessEntryAttribute
        Inherits Attribute
        Public Sub New()

        End Sub

        Public Sub New(Parent As AccessEntries)
        End Sub
    End Class

    ''' <summary>
    ''' Each right is itself a sorted list of its child rights keyed by ID, so nesting Add calls
    ''' builds a tree.
    ''' </summary>
    Public Class AccessRightBase
        Inherits SortedList(Of String, AccessRightBase)


        ''' <summary>
        ''' Parent is reassigned before insertion, so a child whose ID is already present ends up
        ''' pointing here even though SortedList.Add then throws ArgumentException.
        ''' </summary>
        Public Function Add(ByVal r As AccessRightBase) As AccessRightBase
            r.Parent = Me
            MyBase.Add(r.ID, r)
            Return r
        End Function

        Public Sub New(ID As String, Name As String)
            ' ID is a read-only auto property, so it can only be set here through its backing
            ' field _ID.
            _ID = ID : Me.Name = Name
        End Sub



        Public Property Parent As AccessRightBase = Nothing
        ReadOnly Property ID As String = ""
        Public Property Name As String = ""


        Public Property AllowRead As Boolean = False
        Public Property Read As Boolean = False

        Public Property AllowEdit As Boolean = False
        Public Property Edit As Boolean = False

        Public Property AllowDelete As Boolean = False
        Public Property Delete As Boolean = False

        Public Property AllowExport As Boolean = False
    End Class

    ''' <summary>
    ''' Holds only shared members; the UI inherited from UIBase is used to show an access-denied
    ''' dialog.
    ''' </summary>
    Public Class Controler
        Inherits Ixleza.ElvaLia.UIBase(Of IControler)


#Region "Vnitřní výčty"
        ''' <summary>Výčet všech možných stavů typu oprávnění uživatele</summary>
        Public Enum enums_TypOpravneniUzivatele
            ''' <summary>Oprávnění nastavená na skupinu nadřízeného uživatele</summary>
            OpravneniSkupiny = 1
            ''' <summary>Oprávnění explicitně nastavená pro uživatele</summary>
            OpravneniUzivatele = 2
            ''' <summary>Není možné zjistit hodnotu</summary>
            Nezname = -1
        End Enum
#End Region

#Region "Oveeni opravneni"
        ''' <summary>Provede ověření oprávnění uživatele dle ID</summary>
        ''' <remarks>Pokud je nalezeno přiřazení dle ID fce vrací TRUE false ve všech
        ''' ostatních případech</remarks>
        Public Shared Function OveritOpravneni(ByVal IDOpravneni As Integer) As Boolean
            ' Supervisors and server-interface sessions return True before any query, so those
            ' checks are never written to the access log.
            If Session.Info.User.IsSupervisor Or Session.Info.User.InterfaceType = InterfaceTypes.Server Then Return True
            Return OveritOpravneni(IDOpravneni, Session.Info.User.IDAccount, True, False)
        End Function

        ''' <summary>
        ''' Same as the overload above, but the caller decides whether the result is logged.
        ''' </summary>
        Public Shared Function OveritOpravneni(ByVal IDOpravneni As Integer, ViewLockInfo As Boolean) As Boolean
            If Session.Info.User.IsSupervisor Or Session.Info.User.InterfaceType = InterfaceTypes.Server Then Return True
            Return OveritOpravneni(IDOpravneni, Session.Info.User.IDAccount, ViewLockInfo, False)
        End Function

        ''' <summary>
        ''' Checks an arbitrary account rather than the session. It ignores the session's supervisor
        ''' and interface state, asks whether that account itself is a supervisor, and never logs.
        ''' </summary>
        Public Shared Function OveritOpravneniMAP(ByVal IDOpravneni As Integer, ByVal IDUcetUzivatele As Integer) As Boolean
            Return OveritOpravneni(IDOpravneni, IDUcetUzivatele, False, True)
        End Function

        Public Shared Function OveritOpravneni(ByVal IDOpravneni As Integer, ByVal IDUcetUzivatele As Integer,
                                               ViewLockInfo As Boolean, IgnoreInterfaceMode As Boolean) As Boolean

            ' IgnoreInterfaceMode chooses whose supervisor status applies: the logged-in session's
            ' or the account being checked.
            If Not IgnoreInterfaceMode Then
                If Session.Info.User.IsSupervisor Or Session.Info.User.InterfaceType = InterfaceTypes.Server Then Return True
            Else
                If Ixleza.ERP.Users.UserAccount.Supervisor(IDUcetUzivatele) Then Return True
            End If

            Try

                Using B As New SQLCommand()


                    Dim Res As Boolean = False
                    Dim R As Microsoft.Data.SqlClient.SqlDataReader = Nothing

                    ' A row stored under the account's group ID grants the right outright, with no
                    ' time-limit check. ID_Uzivatel holds either group IDs or account IDs.
                    B.CommandText = "SELECT * from  UZIVATELE_Opravneni with (nolock) WHERE          ID_Uzivatel=" & Ixleza.ERP.Users.UserAccount.IDGroup(IDUcetUzivatele) & " AND                ID_Opravneni=" & IDOpravneni
                    R = B.ExecuteReader
                    If R.Read Then
                        Res = True
                    Else

                        Res = False
                        ' The reader must be closed before the same command runs a second query.
                        R.Close()

                        ' Accounts with group rights, or with an unknown type, leave the Try here.
                        ' The function then ends with its default False, without logging or a
                        ' dialog.
                        If Not TypOpravneni(IDUcetUzivatele) = enums_TypOpravneniUzivatele.OpravneniUzivatele Then Exit Try

                        B.CommandText = "SELECT * from  UZIVATELE_Opravneni with (nolock) WHERE          ID_Uzivatel=" & IDUcetUzivatele & " AND                ID_Opravneni=" & IDOpravneni
                        R = B.ExecuteReader
                        If R.Read Then
                            ' A time-limited own row counts only while it is still valid. For
                            ' example, OmezitPlatnost=1 with PlatnostDo tomorrow sets Res to True,
                            ' so the check is logged as authorized when ViewLockInfo is set. A row
                            ' without a limit returns True at once and skips logging.
                            If JeOpravneniDocasne(IDOpravneni, IDUcetUzivatele) Then
                                If JeOpravneniPlatne(IDOpravneni, IDUcetUzivatele) Then
                                    Res = True
                                Else
                                    Return False
                                End If
                            Else
                                Return True
                            End If
                        Else
                            Return False
                        End If
                    End If


                    ' Only a group hit or a valid time-limited own row reaches this point; with
                    ' ViewLockInfo set, the access is recorded as authorized.
                    If Res Then
                        If ViewLockInfo Then ZapisPristup(Session.Info.User.ID, IDOpravneni, True)
                        Return True
                    Else
                        If ViewLockInfo Then
                            If UI IsNot Nothing Then UI.AccessDeniedDialog(IDOpravneni)
                            If ViewLockInfo Then ZapisPristup(Session.Info.User.ID, IDOpravneni, False)
                        End If
                        Return False
                    End If

                End Using

            Catch ex As Exception
                ' Any exception, including database failures in the helper properties, is logged
                ' and the check fails as False.
                ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return False
            Finally
                If Not OveritOpravneni And ViewLockInfo Then
                    Dim output As String = ""
                    output &= ERP.Culture.Translation.Translator.TranslateObject("Neoprávněný přístup") & vbNewLine
                    output &= "ID:" & IDOpravneni
                    output &= "User:" & Session.Info.User.UserName

                Else
                    Dim output As String = ""
                    output &= ERP.Culture.Translation.Translator.TranslateObject("Vstup do modulu") & vbNewLine
                    output &= "ID:" & IDOpravneni
                    output &= "User:" & Session.Info.User.UserName
                End If
            End Try
        End Function

        ''' <summary>
        ''' Inserts a new row through Table.AddRow, which supplies the new ID, and then fills that
        ''' row with the user, the right, the server time and 1 or 0. Callers pass
        ''' Session.Info.User.ID here, not IDAccount.
        ''' </summary>
        Public Shared Sub ZapisPristup(ByVal IDUzivatel As Integer, ByVal IDOpravneni As Integer, ByVal Authorized As Boolean)
            Try
                Dim IDPristup As Integer = Ixleza.ERP.Database.Table.AddRow("UZIVATELE_Opravneni_Pristupy")

                Using B As New SQLCommand("UPDATE UZIVATELE_Opravneni_Pristupy SET ID_Uzivatel=" & IDUzivatel &
                                       ", ID_Opravneni=" & IDOpravneni &
                                       ", Datum=getdate(), Authorized=" & If(Authorized, 1, 0) &
                                       " WHERE ID=" & IDPristup)
                    B.ExecuteNonQuery()
                End Using

            Catch ex As Exception
                Ixleza.ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
#End Region

#Region "Typy opravnění"
        ''' <summary>Zjištění typu oprávnění přihlášeného uživatele</summary>
        ''' <remarks>Pro více informací na téma oprávnění viz Životní cyklus uživatele při tvorbě modulu</remarks>
        Public Shared Function TypOpravneni() As enums_TypOpravneniUzivatele
            ' INDIV_RIGHTS equal to 1 means individual rights; any other value means group rights;
            ' any exception yields Nezname.
            Try
                Using B As New SQLCommand("SELECT INDIV_RIGHTS from UZIVATELE_Ucty where ID=" & Session.Info.User.IDAccount)
                    If B.ScalarInt32() = 1 Then
                        Return enums_TypOpravneniUzivatele.OpravneniUzivatele
                    Else
                        Return enums_TypOpravneniUzivatele.OpravneniSkupiny
                    End If
                End Using
            Catch
                Return enums_TypOpravneniUzivatele.Nezname
            End Try
        End Function

        ''' <summary>Zjištění typu oprávnění přihlášeného uživatele</summary>
        ''' <remarks>Pro více informací na téma oprávnění viz Životní cyklus uživatele při tvorbě modulu</remarks>
        Public Shared Function TypOpravneni(ByVal IDUcetUzivatele As Integer) As enums_TypOpravneniUzivatele
            Try
                Using B As New SQLCommand("SELECT INDIV_RIGHTS from UZIVATELE_Ucty where ID=" & IDUcetUzivatele)
                    If B.ScalarInt32() = 1 Then
                        Return enums_TypOpravneniUzivatele.OpravneniUzivatele
                    Else
                        Return enums_TypOpravneniUzivatele.OpravneniSkupiny
                    End If
                End Using
            Catch
                Return enums_TypOpravneniUzivatele.Nezname
            End Try
        End Function

        ''' <summary>
        ''' Overloads without an account ID default to the logged-in session's IDAccount.
        ''' </summary>
        Public Shared ReadOnly Property JeOpravneniDocasne(ByVal IDOpravneni As Integer) As Boolean
            Get
                Return JeOpravneniDocasne(IDOpravneni, Session.Info.User.IDAccount)
            End Get
        End Property

        ''' <summary> Ověření zda je přiřazeno dočasně oprávnění uživateli nebo systémové </summary>
        Public Shared ReadOnly Property JeOpravneniDocasne(ByVal IDOpravneni As Integer, ByVal IDUcetUzivatele As Integer) As Boolean
            Get
                ' Reads OmezitPlatnost from the account's own row. There is no Try here, so errors
                ' propagate to the caller; inside OveritOpravneni they reach its Catch.
                Using B As New SQLCommand("SELECT OmezitPlatnost FROM UZIVATELE_Opravneni WHERE      ID_Opravneni=" & IDOpravneni & " AND            ID_Uzivatel=" & IDUcetUzivatele & "        ")
                    Return B.ScalarBoolean()
                End Using
            End Get
        End Property

        Public Shared ReadOnly Property JeOpravneniPlatne(ByVal IDOpravneni As Integer) As Boolean
            Get
                Return JeOpravneniPlatne(IDOpravneni, Session.Info.User.IDAccount)
            End Get
        End Property

        ''' <summary> Ověření zda je možné používat aktuální přidělené dočasné oprávnění </summary>
        Public Shared ReadOnly Property JeOpravneniPlatne(ByVal IDOpravneni As Integer, ByVal IDUcetUzivatele As Integer) As Boolean
            Get
                ' No matching row means False. Otherwise the comparison is strict: with PlatnostDo
                ' at 10:00, a check at 09:59 returns True and a check at 10:00 returns False.
                Using B As New SQLCommand("SELECT PlatnostDo FROM UZIVATELE_Opravneni WHERE      ID_Opravneni=" & IDOpravneni & " AND            ID_Uzivatel=" & IDUcetUzivatele & "        ")

                    Dim R As Microsoft.Data.SqlClient.SqlDataReader = Nothing

                    R = B.ExecuteReader

                    If R.Read Then
                        Dim d As Date = ElvaLia.Culture.DateTime.ToDate(R("PlatnostDo"))
                        If d > Date.Now Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End Using
            End Get
        End Property
#End Region
    End Class


End Namespace
