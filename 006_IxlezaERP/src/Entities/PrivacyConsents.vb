' Lists privacy consents and defines consent types with display descriptions. No type has the
' value zero, so a default Types value matches no named member.
Imports System.ComponentModel

Namespace Entities

    Public Class PrivacyConsents

        Public Enum Types
            <Description("Bez výběru")>
            _NA = -1

            <Description("Marketing")>
            Marketing = 1
        End Enum

        Public Property Items As List(Of PrivacyConsentItem) = New List(Of PrivacyConsentItem)

    End Class

End Namespace
