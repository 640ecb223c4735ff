' Holds the outcome of adding a favorite: a validity flag, the outcome message and an HTML
' fragment, with one constructor per outcome.
Namespace Entities
    <Serializable>
    Public Class AddFavoriteResponse
        Public Property IsValid As Boolean
        Public Property ErrorText As String
        Public Property SuccessText As String
        Public Property HTMLContent As String

        Public Sub New(ByVal successText As String, htmlContent As String)
            Me.IsValid = True
            Me.SuccessText = successText
            Me.HTMLContent = htmlContent
        End Sub

        ''' <summary>
        ''' Failure path: IsValid is set to False and only ErrorText is filled, so SuccessText stays
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal isValid As Boolean, ByVal errorText As String, htmlContent As String)
            Me.IsValid = False
            Me.ErrorText = errorText
            Me.HTMLContent = htmlContent
        End Sub
    End Class
End Namespace
