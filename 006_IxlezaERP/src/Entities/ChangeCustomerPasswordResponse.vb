' Holds the outcome of a customer password change, with a success constructor and a failure
' constructor.
Namespace Entities
    <Serializable>
    Public Class ChangeCustomerPasswordResponse
        Public Property IsValid As Boolean
        Public Property ErrorText As String
        Public Property SuccessText As String

        Public Sub New(ByVal successText As String)
            Me.IsValid = True
            Me.SuccessText = successText
        End Sub

        ''' <summary>
        ''' Failure path: IsValid is set to False and ErrorText is filled, so SuccessText stays
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal isValid As Boolean, ByVal errorText As String)
            Me.IsValid = False
            Me.ErrorText = errorText
        End Sub
    End Class
End Namespace
