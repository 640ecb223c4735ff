' Collects field-level validation flags for a contact message and whether it was sent, and derives
' overall validity from all of them.
Namespace Entities
    <Serializable>
    Public Class SendContactEmailResponse
        Public ReadOnly Property IsValid As Boolean
            Get
                ' A new instance has IsSended False, so IsValid is False. After IsSended is set to
                ' True, IsValid is True, unless a field flag such as IsPhoneValid was set to
                ' False.
                Return Me.IsNameValid AndAlso Me.IsPhoneValid AndAlso Me.IsMessageValid AndAlso Me.IsSended
            End Get
        End Property

        Public Property ErrorText As String
        Public Property SuccessText As String
        Public Property IsNameValid As Boolean
        Public Property IsPhoneValid As Boolean
        Public Property IsMessageValid As Boolean
        Public Property IsSended As Boolean

        ''' <summary>
        ''' The field checks start True, so only a failing check needs to change its flag.
        ''' </summary>
        Public Sub New()
            Me.IsNameValid = True
            Me.IsPhoneValid = True
            Me.IsMessageValid = True
        End Sub
    End Class
End Namespace
