' Turns an exception and the method it came from into an error record, either as a
' banner-separated text report or as a row in GLOBAL_Error_Log. Both read the same session values
' (server, database, login, machine, RDP flag, user), the application version and the MethodBase
' details, so Session.Info must be filled before either is called. The text report also carries
' the application name, which the database row omits.
Imports System.Reflection
Imports System.Reflection.MethodBase
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.Culture

Namespace Errors

    Public Class Report

        ''' <summary>
        ''' Builds the report with LF line ends and tab-aligned labels under four banners:
        ''' connection and workstation, exception message, full exception text, and MethodBase
        ''' details. Nothing is written anywhere; the caller gets only the text.
        ''' </summary>
        Public Shared Function ErrorReportMessage(ex As Exception, Method As MethodBase) As String
            Dim sMessage As String = ""

            sMessage &= "-------------------------------------------------------------------------------" & vbLf
            sMessage &= "---------------------------- ERR MESSAGE SOURCE -------------------------------" & vbLf
            sMessage &= "-------------------------------------------------------------------------------" & vbLf

            sMessage &= "Date: " & vbTab & vbTab & Date.Now.ToString(DateTime.LongDateTime) & vbLf
            sMessage &= "Server: " & vbTab & vbTab & Session.Info.Database.Server & vbLf
            sMessage &= "DB: " & vbTab & vbTab & Session.Info.Database.Database & vbLf
            sMessage &= "Login: " & vbTab & vbTab & Session.Info.Database.User & vbLf

            sMessage &= "-------------------------------------------------------------------------------" & vbLf

            sMessage &= "Appname: " & vbTab & vbTab & ElvaLia.Application.Name & vbLf
            sMessage &= "Version: " & vbTab & vbTab & ElvaLia.Application.Version & vbLf
            sMessage &= "Station: " & vbTab & vbTab & Session.Info.Machine.MachineName & vbLf
            sMessage &= "Is RDP: " & vbTab & vbTab & Session.Info.Machine.IsRDPSession.ToString & vbLf
            sMessage &= "User: " & vbTab & vbTab & Session.Info.User.UserName & vbLf

            sMessage &= "-------------------------------------------------------------------------------" & vbLf
            sMessage &= "-------------------------------- EX MESSAGE -----------------------------------" & vbLf
            sMessage &= "-------------------------------------------------------------------------------" & vbLf
            sMessage &= ex.Message.ToString & vbLf
            sMessage &= "-------------------------------------------------------------------------------" & vbLf
            sMessage &= "------------------------------ EX MESSAGE DETAIL ------------------------------" & vbLf
            sMessage &= "-------------------------------------------------------------------------------" & vbLf
            ' ex.ToString adds the exception type, stack trace and any inner exceptions to the
            ' plain message above.
            sMessage &= ex.ToString & vbLf
            sMessage &= "-------------------------------------------------------------------------------" & vbLf
            sMessage &= "------------------------------- EX METHOD BASE --------------------------------" & vbLf
            sMessage &= "-------------------------------------------------------------------------------" & vbLf
            sMessage &= "Methos: " & vbTab & vbTab & Method.ToString & vbLf
            sMessage &= "Name: " & vbTab & vbTab & vbTab & Method.Name.ToString & vbLf
            sMessage &= "Refl. type: " & vbTab & vbTab & Method.ReflectedType.ToString & vbLf
            sMessage &= "Module: " & vbTab & vbTab & Method.Module.ToString & vbLf
            sMessage &= "Member type: " & vbTab & vbTab & Method.MemberType.ToString & vbLf
            sMessage &= "Attributes: " & vbTab & vbTab & Method.Attributes.ToString & vbLf
            sMessage &= "-------------------------------------------------------------------------------------------" & vbLf

            Return sMessage
        End Function


        ''' <summary>
        ''' The result is a String, so the Boolean values come back as the text "True" or "False";
        ''' it is "True" also when ErrorLogEnabled is off and nothing is written.
        ''' </summary>
        Public Shared Function ErrorReportIntoDatabase(ByVal exception As Exception, ByVal Method As MethodBase) As String
            Try

                ' Log only set on true 
                Dim logEnabled As Boolean = Config.Configuration(Of Config.[Global].Development.Options).O.ErrorLogEnabled
                If (logEnabled = False) Then Return True

                Using cmd As New SQLCommand

                    ' VALUES has no column list, so the 16 values must stay in the table's column
                    ' order, and the date goes in as formatted text. Each value passes through
                    ' SQLValue so embedded apostrophes cannot end the literal.
                    cmd.CommandText = "
  INSERT INTO     GLOBAL_Error_Log 
  VALUES      (   '" & SQLValue(Date.Now.ToString(DateTime.LongDateTime)) & "', 
                  '" & SQLValue(Session.Info.Database.Server) & "', 
                  '" & SQLValue(Session.Info.Database.Database) & "', 
                  '" & SQLValue(Session.Info.Database.User) & "', 
                  '" & SQLValue(ElvaLia.Application.Version) & "', 
                  '" & SQLValue(Session.Info.Machine.MachineName) & "', 
                  'Is RDP: " & SQLValue(Session.Info.Machine.IsRDPSession.ToString) & "', 
                  '" & SQLValue(Session.Info.User.UserName) & "', 
                  '" & SQLValue(Method.ToString) & "', 
                  '" & SQLValue(Method.Name.ToString) & "', 
                  '" & SQLValue(Method.ReflectedType.ToString) & "', 
                  '" & SQLValue(Method.Module.ToString) & "', 
                  '" & SQLValue(Method.MemberType.ToString) & "', 
                  '" & SQLValue(Method.Attributes.ToString) & "', 
                  '" & SQLValue(exception.Message.ToString) & "', 
                  '" & SQLValue(exception.ToString) & "' 
              ) "

                    cmd.ExecuteNonQuery()
                End Using

                ErrorReportIntoDatabase = True

            Catch ex As Exception

                ErrorReportIntoDatabase = False

            End Try
        End Function

        ''' <summary>
        ''' Nothing becomes an empty string and each apostrophe is doubled, e.g. it's → it''s, the
        ''' SQL Server escape inside a quoted literal.
        ''' </summary>
        Private Shared Function SQLValue(value As String) As String
            Return If(value, "").Replace("'", "''")
        End Function

    End Class


End Namespace
