' Records one privacy consent: its ID, the consent type, when it was given or changed, and whether
' it is on or off.
Namespace Entities
Public Class PrivacyConsentItem
    Public Property ID As Integer
    Public Property ConsentType As PrivacyConsents.Types
    ''' <summary>
    ''' Set only from the constructor argument; nothing here fills in the current time.
    ''' </summary>
    Public Property Timestamp As DateTime
    Public Property State As Boolean

    Public Sub New(id As Integer, consentType As PrivacyConsents.Types, timestamp As DateTime, state As Boolean)
        Me.ID = id
        Me.ConsentType = consentType
        Me.Timestamp = timestamp
        Me.State = state
    End Sub

End Class
End Namespace
