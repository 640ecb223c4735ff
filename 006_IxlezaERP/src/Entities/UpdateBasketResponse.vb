' Holds the outcome of a basket update as a validity flag and a success or error message.
Namespace Entities
    <Serializable>
    Public Class UpdateBasketResponse
        Public Property IsValid As Boolean
        Public Property ErrorText As String
        Public Property SuccessText As String

        Public Sub New(ByVal successText As String)
            Me.IsValid = True
            Me.SuccessText = successText
        End Sub

        ''' <summary>
        ''' IsValid is taken from the argument here, so passing True gives a valid response that
        ''' carries ErrorText.
        ''' </summary>
        Public Sub New(ByVal isValid As Boolean, ByVal errorText As String)
            Me.IsValid = isValid
            Me.ErrorText = errorText
        End Sub
    End Class
End Namespace
