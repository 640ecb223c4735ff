' Serializable bundle with one settings object per catalog source. The constructor creates every
' one of them, so each property is non-null on a newly constructed instance.
Namespace Entities

    <Serializable>
    Public Class Catalogs

        Public Sub New()
            TecDoc = New Entities.TecDoc.Settings()
            Laximo = New Entities.Laximo.Settings()
            Levam = New Entities.Levam.Settings()
            Aci = New Entities.ACI.Settings()
            Truck = New Entities.Truck.Settings()
            Motorcycles = New Entities.Motorcycles.Settings()
            UniversalParts = New Entities.UniversalParts.Settings()
            Sale = New Entities.Sale.Settings()
            ServiceData = New Entities.ServiceData.Settings()
        End Sub

        ''' <summary>
        ''' Properties without an access modifier are Public by default in a VB class, so all nine
        ''' are exposed the same way as the explicitly Public ServiceData.
        ''' </summary>
        Property TecDoc As Entities.TecDoc.Settings

        Property Laximo As Entities.Laximo.Settings


        Property Levam As Entities.Levam.Settings

        Property Aci As Entities.ACI.Settings

        Property Truck As Entities.Truck.Settings

        Property Motorcycles As Entities.Motorcycles.Settings

        Property UniversalParts As Entities.UniversalParts.Settings

        Property Sale As Entities.Sale.Settings

        Public Property ServiceData As Entities.ServiceData.Settings

    End Class

End Namespace
