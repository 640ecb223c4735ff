' Forwards an account lookup to the injected UI implementation and throws if nothing was injected.
Namespace Accounting

    Public Class Accounts
        Inherits Ixleza.ElvaLia.UIBase(Of IAccounts)

        Public Shared Function List(ByVal FindAccount As Integer) As Integer
            If Not UI Is Nothing Then Return UI.List(FindAccount)
            Throw New Exception("UI not injected")
        End Function

    End Class

End Namespace
