' Returns IDPoddoprava unchanged as its decimal string, used as the branch ID.
Namespace Transportation.Zasilkovna
    Public Class Zasilkovna
        Public Shared ReadOnly Property GetBranchID(IDPoddoprava As Integer) As String
            Get
                Return IDPoddoprava.ToString
            End Get
        End Property


    End Class
End Namespace
