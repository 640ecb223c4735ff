' Holds the result of validating registration login data: a validity flag, error and success
' texts, and a WrongValue string.
Namespace Entities

    Public Class ValidateRegistrationLoginInformationsResponse

#Region "Class interface"

        Public Property IsValid As Boolean

        Public Property ErrorText As String
        Public Property SuccessText As String

        Public Property WrongValue As String

#End Region

    End Class

End Namespace
