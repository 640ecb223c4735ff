Namespace Orders.Validation

    Public NotInheritable Class Response
        Inherits API.Response

        Public Property Items As New List(Of ResponseItem)

    End Class

    ''' <summary>
    ''' Nothing here checks that the four quantities add up to the requested quantity.
    ''' </summary>
    Public NotInheritable Class ResponseItem
        Inherits Orders.ResponseItem

        ''' <summary>
        ''' Zadané množstvo, ktoré sme akceptovali tu
        ''' </summary>
        Public Property QtyToDelivery As Double = 0

        ''' <summary>
        ''' Zadané množstvo, ktorí sa akzeptovalo inde pri iných položkách objednávky,
        ''' napr. suma objednaného množstva v časti AXPOS a RK
        ''' </summary>
        Public Property QtyToDelieveryOther As Double = 0

        ''' <summary>
        ''' Zadané množstvo, ktoré sa neakceptovalo, napr karanténa, nevhodná konfigurácia (diskonty)
        ''' </summary>
        Public Property QtyBackOrder As Double = 0

        ''' <summary>
        ''' Zadané množstvo, ktoré sa skryto či zrušilo
        ''' </summary>
        Public Property QtyCancelled As Double = 0

        ''' <summary>
        ''' Defaults to NotFound, so an item that is never matched reports NotFound rather than
        ''' none.
        ''' </summary>
        Public Property Status As ResponseItemStatus = ResponseItemStatus.NotFound

    End Class

End Namespace
