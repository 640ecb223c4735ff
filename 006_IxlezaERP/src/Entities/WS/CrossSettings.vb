' Holds three preference flags about cross images, informations and attributes; LicenseSettings
' keeps one instance of it. All three flags start as False.
Namespace Entities.WS
    <System.Runtime.Serialization.DataContract([Name]:="CrossSettings")>
    Public Class CrossSettings

#Region "Properties"

        Public Property AreCrossImagesPreffered As Boolean
        Public Property AreCrossInformationsPreffered As Boolean
        Public Property AreCrossAttributesPreffered As Boolean

#End Region

        Public Sub New()
            MyBase.New()

        End Sub


    End Class
End Namespace
