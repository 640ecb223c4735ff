' Reports the state of a forgotten password request through separate flags and derives overall
' validity from them.
Namespace Entities

    Public Class SendForgottenPasswordResponse

#Region "Class interface"

        ''' <summary>
        ''' Computed on every read, not stored. For example, IsEmailValid True with IsSended False
        ''' gives False. IsCustomersEmailExisting does not take part in it.
        ''' </summary>
        Public ReadOnly Property IsValid As Boolean
        Get
            Return IsEmailValid AndAlso IsSended
        End Get
        End Property

        Public Property ErrorText As String
        Public Property SuccessText As String

        Public Property IsEmailValid As Boolean
        Public Property IsCustomersEmailExisting As Boolean

        Public Property IsSended As Boolean
#End Region

    End Class

End Namespace
