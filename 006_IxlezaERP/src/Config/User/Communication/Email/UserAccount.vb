' Provides SMTP settings both for a user's own mail account and for the additional accounts that
' user owns, as two subclasses of ERP.Communication.Email.SMTP. UserAccount keeps only the user ID
' and reads or writes each setting in GLOBAL_Setting_User, keyed by SET_ID and SET_IDUser, on
' every property access. UserAccountAdditional loads one UZIVATELE_EmailoveUcty row in its
' constructor and from then on serves and changes in-memory copies only. UserAccount lists a
' user's additional accounts by user ID and fetches a single one by account ID through its default
' property.
Imports System.Reflection
Imports Microsoft.Data.SqlClient
Imports Ixleza.ElvaLia

Namespace Config.User.Communication.Email
	''' <summary>
	''' Every property issues its own query, so reading five settings costs five round trips. A
	''' value written by another session shows up on the next read.
	''' </summary>
	Public Class UserAccount
		Inherits ERP.Communication.Email.SMTP
		''' <summary>
		''' ID of user
		''' </summary>
		Public ReadOnly Property IDuser As Integer = -1
		Public Sub New(IDuser As Integer)
			Me.IDuser = IDuser
		End Sub
		''' <summary>
		''' Get Account of given user
		''' </summary>
		Public Shared Function O(IDUser As Integer) As UserAccount
			Return New UserAccount(IDUser)
		End Function

		''' <summary>
		''' Get/Set SMTP server address
		''' </summary>	
		Public Overrides Property SMTPServer As String
			Set(value As String)
				' The digit-grouped literal 9_099_103_01 is the same number as the 909910301 in
				' the UPDATE. VerifySetID runs first with that ID, the user ID and a literal. The
				' UPDATE that follows changes only a row that already exists and never inserts
				' one.
				_Obsolete.VerifySetID(9_099_103_01, IDuser, "")
				Using cmd As New ElvaLia.SQLClient.SQLCommand()
					' A null value is written as an empty string. The value is passed as a
					' parameter, while both IDs are placed in the command text.
					cmd.CommandText = $"UPDATE GLOBAL_Setting_User SET SET_VALUE={cmd.AddParameter("SetValue", SqlDbType.NVarChar, If(value, ""))} where SET_ID=909910301 AND SET_IDUser={IDuser}"
					cmd.ExecuteNonQuery()
				End Using
			End Set
			Get
				Using cmd As New ElvaLia.SQLClient.SQLCommand("SELECT SET_VALUE from GLOBAL_Setting_User with (nolock) where SET_ID=909910301 AND SET_IDUser=" & IDuser)
					' The result is trimmed. This getter has no Try, so a failed query reaches the
					' caller.
					Return cmd.ScalarString.Trim
				End Using
			End Get
		End Property
		''' <summary>
		''' Get/Set SMTP server port
		''' </summary>
		Public Overrides Property SMTPServerPort As Integer
			Set(value As Integer)
				_Obsolete.VerifySetID(9_099_103_02, IDuser, "25")
				' The port is written as text, and the getter reads it back with ScalarInt32.
				Using cmd As New ElvaLia.SQLClient.SQLCommand("UPDATE GLOBAL_Setting_User SET SET_VALUE='" & value & "' where SET_ID=909910302 AND SET_IDUser=" & IDuser)
					cmd.ExecuteNonQuery()
				End Using
			End Set
			Get
				Using cmd As New ElvaLia.SQLClient.SQLCommand("SELECT SET_VALUE from GLOBAL_Setting_User with (nolock) where SET_ID=909910302 AND SET_IDUser=" & IDuser)
					Return cmd.ScalarInt32()
				End Using
			End Get
		End Property
		''' <summary>
		''' Get/Set SMTP username
		''' </summary>
		Public Overrides Property SMTPServerLogin As String
			Set(value As String)
				_Obsolete.VerifySetID(9_099_103_03, IDuser, "")
				Using cmd As New ElvaLia.SQLClient.SQLCommand()
					cmd.CommandText = $"UPDATE GLOBAL_Setting_User SET SET_VALUE={cmd.AddParameter("SetValue", SqlDbType.NVarChar, If(value, ""))} where SET_ID=909910303 AND SET_IDUser={IDuser}"
					cmd.ExecuteNonQuery()
				End Using
			End Set
			Get
				Using cmd As New ElvaLia.SQLClient.SQLCommand("SELECT SET_VALUE from GLOBAL_Setting_User with (nolock) where SET_ID=909910303 AND SET_IDUser=" & IDuser)
					Return cmd.ScalarString.Trim
				End Using
			End Get
		End Property
		''' <summary>
		''' Get/Set SMTP server password
		''' </summary>
		Public Overrides Property SMTPServerPass As String
			Get
				Using cmd As New ElvaLia.SQLClient.SQLCommand("SELECT SET_VALUE from GLOBAL_Setting_User with (nolock) where SET_ID=909910304 AND SET_IDUser=" & IDuser)
					Return cmd.ScalarString.Trim()
				End Using
			End Get
			Set(value As String)
				_Obsolete.VerifySetID(9_099_103_04, IDuser, "")
				Using cmd As New ElvaLia.SQLClient.SQLCommand()
					cmd.CommandText = $"UPDATE GLOBAL_Setting_User SET SET_VALUE={cmd.AddParameter("SetValue", SqlDbType.NVarChar, If(value, ""))} where SET_ID=909910304 AND SET_IDUser={IDuser}"
					cmd.ExecuteNonQuery()
				End Using
			End Set
		End Property
		''' <summary>
		''' Get/Set SMTP server mail from address
		''' </summary>	
		Public Overrides Property SMTPServerMailFrom As String
			Set(value As String)
				_Obsolete.VerifySetID(9_099_103_05, IDuser, "")
				Using cmd As New ElvaLia.SQLClient.SQLCommand()
					cmd.CommandText = $"UPDATE GLOBAL_Setting_User SET SET_VALUE={cmd.AddParameter("SetValue", SqlDbType.NVarChar, If(value, ""))} where SET_ID=909910305 AND SET_IDUser={IDuser}"
					cmd.ExecuteNonQuery()
				End Using
			End Set
			Get
				Using cmd As New ElvaLia.SQLClient.SQLCommand("SELECT SET_VALUE from GLOBAL_Setting_User with (nolock) where SET_ID=909910305 AND SET_IDUser=" & IDuser)
					Return cmd.ScalarString.Trim
				End Using
			End Get
		End Property
		''' <summary>
		''' Get/Set whether to use SSL or not
		''' </summary>
		Public Overrides Property SMTPUseSSL As Boolean
			Set(value As Boolean)
				_Obsolete.VerifySetID(9_099_103_06, IDuser, "0")
				' True is stored as '1' and False as '0'. The getter maps only 1 back to True.
				Using cmd As New ElvaLia.SQLClient.SQLCommand("UPDATE GLOBAL_Setting_User SET SET_VALUE='" & If(value, 1, 0) & "' where SET_ID=909910306 AND SET_IDUser=" & IDuser)
					cmd.ExecuteNonQuery()
				End Using
			End Set
			Get
				' Unlike the string getters, a failure here is logged and read as False, so an
				' unreadable setting turns SSL off rather than throwing.
				Try
					Using cmd As New ElvaLia.SQLClient.SQLCommand("SELECT SET_VALUE from GLOBAL_Setting_User with (nolock) where SET_ID=909910306  AND SET_IDUser=" & IDuser)
						Return cmd.ScalarInt32() = 1
					End Using
				Catch ex As Exception
					Errors.Logger.LogEx(ex, MethodInfo.GetCurrentMethod())
					Return False
				End Try
			End Get
		End Property
		''' <summary>
		''' Get/Set whether to use StartTLS or not
		''' </summary>
		Public Overrides Property SMTPStartTLS As Boolean
			Set(value As Boolean)
				_Obsolete.VerifySetID(9_099_103_08, IDuser, "0")
				' StartTLS uses setting 909910308 with the same 1/0 encoding as SSL.
				Using cmd As New ElvaLia.SQLClient.SQLCommand("UPDATE GLOBAL_Setting_User SET SET_VALUE='" & If(value, 1, 0) & "' where SET_ID=909910308 AND SET_IDUser=" & IDuser)
					cmd.ExecuteNonQuery()
				End Using
			End Set
			Get
				Try
					Using cmd As New ElvaLia.SQLClient.SQLCommand("SELECT SET_VALUE from GLOBAL_Setting_User with (nolock) where SET_ID=909910308  AND SET_IDUser=" & IDuser)
						Return cmd.ScalarInt32() = 1
					End Using
				Catch ex As Exception
					Errors.Logger.LogEx(ex, MethodInfo.GetCurrentMethod())
					Return False
				End Try
			End Get
		End Property
		''' <summary>
		''' Get list of additional accounts
		''' </summary>
		Public ReadOnly Property AdditionalAccounts As Dictionary(Of Integer, UserAccountAdditional)
			Get
				' The dictionary is built fresh on each read. Each row also costs a further query
				' in the UserAccountAdditional constructor, so three accounts mean four queries.
				Dim out As New Dictionary(Of Integer, UserAccountAdditional)
				Try
					Using cmd As New ElvaLia.SQLClient.SQLCommand()
						Dim sdrID As SqlDataReader = Nothing
						cmd.CommandText = "SELECT ID,Nazev FROM UZIVATELE_EmailoveUcty WITH (NOLOCK) WHERE IDUzivatel=" & IDuser
						sdrID = cmd.ExecuteReader()
						While sdrID.Read
							' Keys are the account IDs. A repeated ID makes Add throw; the catch
							' then logs it, and the getter returns the entries collected so far.
							out.Add(sdrID("ID").ToString.ToInt32, UserAccountAdditional.O(sdrID("ID").ToString.ToInt32))
						End While
						sdrID.Close()
					End Using
				Catch ex As Exception
					Errors.Logger.LogEx(ex, MethodInfo.GetCurrentMethod())
				End Try
				Return out
			End Get
		End Property

		''' <summary>
		''' Default property, so account(5) returns the additional account with ID 5, loaded from
		''' the database. The ID is used as given.
		''' </summary>
		Default Public ReadOnly Property AdditionalAccount(IDEmailAccount As Integer) As ERP.Communication.Email.SMTP
			Get
				Return UserAccountAdditional.O(IDEmailAccount)
			End Get
		End Property
	End Class

	Public Class UserAccountAdditional
		Inherits ERP.Communication.Email.SMTP
		''' <summary>
		''' ID of email account
		''' </summary>
		Public ReadOnly Property IDEmailAccount As Integer = -1
		''' <summary>
		''' ID of user
		''' </summary>
		Public ReadOnly Property IDUser As Integer = -1
		''' <summary>
		''' Constructor
		''' </summary>
		Public Sub New(IDEmailAccount As Integer)
			' Field initializers have already set the defaults (empty strings, port 25, False)
			' before this body runs. These stay in place if no row matches, and IDUser then stays
			' -1.
			Me.IDEmailAccount = IDEmailAccount

			Try
				Using cmd As New ElvaLia.SQLClient.SQLCommand

					Dim sdr As SqlDataReader = Nothing
					' The reader is read by column name, so only the columns named below matter,
					' whatever else SELECT * returns.
					cmd.CommandText = "SELECT * FROM UZIVATELE_EmailoveUcty with (nolock) WHERE ID=" & IDEmailAccount
					sdr = cmd.ExecuteReader

					If sdr.Read Then
						IDUser = sdr("IDUzivatel").ToString.ToInt32
						iSMTPServer = sdr("SMTPServer").ToString.Trim
						iSMTPServerPort = sdr("SMTPPort").ToString.ToInt32
						iSMTPServerLogin = sdr("SMTPLogin").ToString.Trim
						iSMTPServerPass = sdr("SMTPPass").ToString.Trim
						iSMTPServerMailFrom = sdr("SMTPMailFrom").ToString.Trim
						' A flag counts as True only when its column reads as 1; any other value
						' gives False.
						iSMTPUseSSL = sdr("SMTPUseSSL").ToString.ToInt32 = 1
						iSMTPStartTLS = sdr("SMTPStartTLS").ToString.ToInt32 = 1
					End If

					sdr.Close()

				End Using
			Catch ex As Exception
				' A failed load is logged and not thrown. Fields assigned before the failure keep
				' their loaded values, and the rest keep their defaults.
				Errors.Logger.LogEx(ex, MethodInfo.GetCurrentMethod())
			End Try

		End Sub
		''' <summary>
		''' Get Additional Account
		''' </summary>
		Public Shared Function O(IDEmailAccount As Integer) As UserAccountAdditional
			' Builds a new instance on each call, which queries the database again; instances
			' share no state.
			Return New UserAccountAdditional(IDEmailAccount)
		End Function

		Private iSMTPServer As String = ""
		''' <summary>
		''' Get/Set SMTP server address
		''' </summary>	
		Public Overrides Property SMTPServer As String
			Set(value As String)
				' These setters change only this object. Nothing in this class writes back to
				' UZIVATELE_EmailoveUcty.
				iSMTPServer = value
			End Set
			Get
				Return iSMTPServer
			End Get
		End Property
		Private iSMTPServerPort As Integer = 25
		''' <summary>
		''' Get/Set SMTP server port
		''' </summary>
		Public Overrides Property SMTPServerPort As Integer
			Set(value As Integer)
				iSMTPServerPort = value
			End Set
			Get
				Return iSMTPServerPort
			End Get
		End Property
		Private iSMTPServerLogin As String = ""
		''' <summary>
		''' Get/Set SMTP username
		''' </summary>
		Public Overrides Property SMTPServerLogin As String
			Set(value As String)
				iSMTPServerLogin = value
			End Set
			Get
				Return iSMTPServerLogin
			End Get
		End Property
		Private iSMTPServerPass As String = ""
		''' <summary>
		''' Get/Set SMTP server password
		''' </summary>
		Public Overrides Property SMTPServerPass As String
			Set(value As String)
				iSMTPServerPass = value
			End Set
			Get
				Return iSMTPServerPass
			End Get
		End Property
		Private iSMTPServerMailFrom As String = ""
		''' <summary>
		''' Get/Set SMTP server mail from address
		''' </summary>	
		Public Overrides Property SMTPServerMailFrom As String
			Set(value As String)
				iSMTPServerMailFrom = value
			End Set
			Get
				Return iSMTPServerMailFrom
			End Get
		End Property
		Private iSMTPUseSSL As Boolean = 0
		''' <summary>
		''' Get/Set whether to use SSL or not
		''' </summary>
		Public Overrides Property SMTPUseSSL As Boolean
			Set(value As Boolean)
				iSMTPUseSSL = value
			End Set
			Get
				Return iSMTPUseSSL
			End Get
		End Property
		Private iSMTPStartTLS As Boolean = 0
		''' <summary>
		''' Get/Set whether to use StartTLS or not
		''' </summary>
		Public Overrides Property SMTPStartTLS As Boolean
			Set(value As Boolean)
				iSMTPStartTLS = value
			End Set
			Get
				Return iSMTPStartTLS
			End Get
		End Property
	End Class

End Namespace
