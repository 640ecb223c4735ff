Imports System.Reflection
Imports Ixleza.ERP.Accounting.PL_SpecialCodes
Imports Ixleza.ERP.Errors

Public Class OPPCodesTests

    ''' <summary>
    ''' A logger double that records the name of each method reported with an exception.
    ''' </summary>
    Private Class Log : Implements ILogger
        Public Methods As New List(Of String)
        Public Sub ExceptionRaised(ex As Exception, method As MethodBase) Implements ILogger.ExceptionRaised
            Methods.Add(method.Name)
        End Sub
    End Class

    <Fact>
    Public Sub CodesThatCannotBeReadAreNotOverwrittenWithMPP()
        ' Without a database the codes query fails, as it does on a timeout.
        Dim l As New Log
        ' Errors go to this Log until Finally removes it, so later tests do not log into it.
        Logger.InjectUI(l)
        Try
            OPPCodes.SplitPaymentUpdate(7, True)
        Finally
            Logger.InjectUI(Nothing)
        End Try
        ' The failed read is reported from the getter of GetOPPCodesString. No report from the
        ' setter of SetOPPCodes follows, consistent with unread codes not being overwritten.
        Assert.Contains("get_GetOPPCodesString", l.Methods)
        Assert.DoesNotContain("set_SetOPPCodes", l.Methods)
    End Sub

End Class
