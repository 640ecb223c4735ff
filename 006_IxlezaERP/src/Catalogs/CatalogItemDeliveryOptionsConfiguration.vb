' Builds the delivery-option flags used for a catalog item by copying each one from the shared
' DeliveryTimes product configuration when the object is created.
Namespace Catalogs

    Public Class CatalogItemDeliveryOptionsConfiguration

        ''' <summary>
        ''' Both branches copy the same seven flags from the DeliveryTimes configuration, so the
        ''' result is the same for any IDCustomer, including zero and negative values.
        ''' </summary>
        Public Sub New(IDCustomer As Integer)

            If IDCustomer > 0 Then
                ' Each assignment reads the configuration again through the generic accessor
                ' instead of reading it once into a local.
                Me.ConsiderPrice = Config.Configuration(Of Config.Global.Products.DeliveryTimes).O.ConsiderPrice
                Me.ConsiderReturnNote = Config.Configuration(Of Config.Global.Products.DeliveryTimes).O.ConsiderReturnNote
                Me.ConsiderETA = Config.Configuration(Of Config.Global.Products.DeliveryTimes).O.ConsiderETA
                Me.ConsiderOrderTreshold = Config.Configuration(Of Config.Global.Products.DeliveryTimes).O.ConsiderOrderTreshold
                Me.ConsiderTransport = Config.Configuration(Of Config.Global.Products.DeliveryTimes).O.ConsiderTransport
                Me.ConsiderPersonalPickup = Config.Configuration(Of Config.Global.Products.DeliveryTimes).O.ConsiderPersonalPickup
                Me.ConsiderCashBack = Config.Configuration(Of Config.Global.Products.DeliveryTimes).O.ConsiderCashBack
            Else
                Me.ConsiderPrice = Config.Configuration(Of Config.Global.Products.DeliveryTimes).O.ConsiderPrice
                Me.ConsiderReturnNote = Config.Configuration(Of Config.Global.Products.DeliveryTimes).O.ConsiderReturnNote
                Me.ConsiderETA = Config.Configuration(Of Config.Global.Products.DeliveryTimes).O.ConsiderETA
                Me.ConsiderOrderTreshold = Config.Configuration(Of Config.Global.Products.DeliveryTimes).O.ConsiderOrderTreshold
                Me.ConsiderTransport = Config.Configuration(Of Config.Global.Products.DeliveryTimes).O.ConsiderTransport
                Me.ConsiderPersonalPickup = Config.Configuration(Of Config.Global.Products.DeliveryTimes).O.ConsiderPersonalPickup
                Me.ConsiderCashBack = Config.Configuration(Of Config.Global.Products.DeliveryTimes).O.ConsiderCashBack
            End If

        End Sub

        ''' <summary>
        ''' VB runs these initializers before the constructor body, and the constructor then assigns
        ''' every flag, so these values are overwritten before a caller gets the object.
        ''' </summary>
        Public Property ConsiderPrice As Boolean = True
        Public Property ConsiderReturnNote As Boolean = True

        Public Property ConsiderETA As Boolean = True
        Public Property ConsiderOrderTreshold As Boolean = False
        Public Property ConsiderTransport As Boolean = True
        Public Property ConsiderPersonalPickup As Boolean = False
        Public Property ConsiderCashBack As Boolean = False


    End Class

End Namespace
