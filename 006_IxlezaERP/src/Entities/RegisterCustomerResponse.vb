' Holds the result of a customer registration: an error text, a redirect URL and a validity flag.
Namespace Entities

    <Serializable>
    Public Class RegisterCustomerResponse

#Region "Class interface"

        Public Property ErrorText As String
        Public Property AfterRegistrationURL As String

        ''' <summary>
        ''' Explicitly starts as False, so a response counts as failed until code sets IsValid.
        ''' </summary>
        Public Property IsValid As Boolean = False

#End Region

    End Class

End Namespace
