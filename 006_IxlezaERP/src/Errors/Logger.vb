' Central exception handler. LogEx may rewrap a database trigger error and reports the exception
' either to the UI handler or to the ElvaLia log. It posts the exception as two Beacon events when
' the SQL server is online. It then returns the exception, possibly the new wrapper, for the
' caller to rethrow.
Imports System.Reflection
Imports System.Reflection.MethodBase
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.Culture

Namespace Errors

    Public Class Logger
        Inherits ElvaLia.UIBase(Of ILogger)

        ''' <summary>
        ''' Shared, so setting it True stops LogEx from calling the UI handler for every later call
        ''' in the process.
        ''' </summary>
        Public Shared Property SilentMode As Boolean = False

        Public Shared Function LogEx(ex As Exception, method As MethodBase) As Exception
            Return LogEx(ex, method, "", False)
        End Function

        Public Shared Function LogEx(ex As Exception, method As MethodBase, Optional AdditionalInfo As String = "", Optional SuppressUI As Boolean = False) As Exception

            ' The SQLTriggerException gets only the message and AdditionalInfo; the original
            ' exception object is not passed on.
            If SQLErr(ex.Message) Then
                ex = New SQLTriggerException(ex.Message, AdditionalInfo)
            End If

            ' At most one output runs. The UI handler runs when not silenced or suppressed and one
            ' is set; otherwise the ElvaLia log runs, for StandardV9 users only.
            If Not SilentMode AndAlso (Not SuppressUI) AndAlso UI IsNot Nothing Then
                UI.ExceptionRaised(ex, method)
            ElseIf (Session.Info.User.InterfaceType = InterfaceTypes.StandardV9) Then
                ' Remoting - hotfix - aby byl log z WebApi -> měl by se zeprat API zda je WebAPI Debug - pokud ano měl by standardně vyskakovat chyba
                ' jenže nemáme možnost to zjistit
                ElvaLia.Logs.Logger.LogException(method.ToString, ex)
            End If

            If SQLServer.OnLine Then
                If TypeOf ex Is SQLTriggerException Then
                    Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate._textinfo, "Chyba v : " & method.ToString & " " & DirectCast(ex, SQLTriggerException).Message)
                    Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate._errinfo, "Chyba v : " & method.ToString & " " & DirectCast(ex, SQLTriggerException).Message)
                Else
                    Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate._textinfo, "Chyba v : " & method.ToString & " " & ex.Message)
                    Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate._errinfo, "Chyba v : " & method.ToString & " " & ex.Message)
                End If
            End If

            Return ex
        End Function

        ''' <summary>
        ''' True when the message contains "##TR" or "##ACCTR"; Or evaluates both Contains calls.
        ''' </summary>
        Protected Shared Function SQLErr(err As String) As Boolean
            If err.Contains("##TR") Or err.Contains("##ACCTR") Then
                Return True
            Else
                Return False
            End If
        End Function

    End Class

End Namespace
