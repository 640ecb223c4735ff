' Reports whether a number was accepted and added, and derives overall validity from both flags.
Namespace Entities
    <Serializable>
    Public Class AddToLicensePlateResponse
        Public ReadOnly Property IsValid As Boolean
            Get
                Return Me.IsNumberValid AndAlso Me.IsAdded
            End Get
        End Property

        Public Property ErrorText As String
        Public Property SuccessText As String
        Public Property IsNumberValid As Boolean
        Public Property IsAdded As Boolean

        ''' <summary>
        ''' IsAdded starts False, so a fresh instance reads as invalid until IsAdded is set to True.
        ''' </summary>
        Public Sub New()
            Me.IsNumberValid = True
        End Sub
    End Class
End Namespace
