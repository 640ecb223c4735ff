' Reports the state of a share form email through per-check flags and derives overall success from
' them.
Namespace Entities

    ''' <summary>
    ''' SendShareFormEmailResponse model
    ''' </summary>
    <Serializable>
    Public Class SendShareFormEmailResponse

#Region "Class interface"

        ''' <summary>
        ''' Computed on every read. All four flags must be True. With the defaults below, only
        ''' IsSended needs setting: True gives True, while any one failed check set to False gives
        ''' False.
        ''' </summary>
        Public ReadOnly Property IsValid As Boolean
        Get
            Return IsSenderValid AndAlso IsRecipientEmailValid AndAlso IsMessageValid AndAlso IsSended
        End Get
        End Property

        Public Property ErrorText As String
        Public Property SuccessText As String

        ''' <summary>
        ''' The three validation flags start as True, so code only needs to clear the check that
        ''' fails. IsSended starts as False, which keeps IsValid False until a send is recorded.
        ''' </summary>
        Public Property IsSenderValid As Boolean = True
        Public Property IsRecipientEmailValid As Boolean = True

        Public Property IsMessageValid As Boolean = True
        Public Property IsSended As Boolean

#End Region

    End Class

End Namespace
