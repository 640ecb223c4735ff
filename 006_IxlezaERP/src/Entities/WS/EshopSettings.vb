' Carries e-shop settings for the service contract; so far it holds only the shop name.
Namespace Entities.WS
    ''' <summary>
    ''' Nastaveni ktera maji vztah jen k eshopu 
    ''' </summary>
    <System.Runtime.Serialization.DataContract([Name]:="EshopSettings")>
    Public Class EshopSettings

#Region "Properties"

        <System.Runtime.Serialization.DataMember>
        Public Property EshopName As String


#End Region

#Region "Constructors"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The source must not be Nothing, since its EshopName is read directly; the base
        ''' constructor runs implicitly.
        ''' </summary>
        Public Sub New(settings As Entities.EshopSettings)
            Me.EshopName = settings.EshopName
        End Sub

#End Region

    End Class
End Namespace
