Namespace Commissions
    ''' <summary>
    ''' The UI that DocumentCommission can take through InjectUI; DocumentCommission calls none of
    ''' its members.
    ''' </summary>
    Public Interface IDocumentCommission

    End Interface
End Namespace
