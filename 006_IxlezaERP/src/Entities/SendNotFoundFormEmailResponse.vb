' Collects validation flags for a not-found form message, including its email, plus whether it was
' sent. IsValid requires all five flags to be True.
Namespace Entities
    <Serializable>
    Public Class SendNotFoundFormEmailResponse
        Public ReadOnly Property IsValid As Boolean
            Get
                ' Example: a new instance has the four field flags True but IsSended False, so
                ' IsValid is False. Setting IsSended to True makes it True, and then setting
                ' IsEmailValid to False makes it False again.
                Return Me.IsNameValid AndAlso Me.IsPhoneValid AndAlso Me.IsMessageValid AndAlso Me.IsSended AndAlso Me.IsEmailValid
            End Get
        End Property

        Public Property ErrorText As String
        Public Property SuccessText As String
        Public Property IsNameValid As Boolean
        Public Property IsPhoneValid As Boolean
        Public Property IsMessageValid As Boolean
        Public Property IsEmailValid As Boolean
        Public Property IsSended As Boolean

        ''' <summary>
        ''' IsSended is not set here, so it starts False.
        ''' </summary>
        Public Sub New()
            Me.IsNameValid = True
            Me.IsPhoneValid = True
            Me.IsMessageValid = True
            Me.IsEmailValid = True
        End Sub
    End Class
End Namespace
