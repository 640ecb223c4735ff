' Holds the outcome of adding a newsletter email: a validity flag, which is False until set, plus
' error and success texts.
Namespace Entities

    Public Class AddNewsletterEmailResponse

#Region "Class interface"

        Public Property IsValid As Boolean

        Public Property ErrorText As String
        Public Property SuccessText As String

#End Region

    End Class

End Namespace
