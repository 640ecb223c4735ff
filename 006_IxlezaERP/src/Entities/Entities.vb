' Declares two web service contracts. IPublicWS covers customer lookup by token, product details
' and the basket, and IRemoteControlWS covers restart and session removal. Every member takes a
' password string as its last argument.
Namespace Entities

    Public Interface IPublicWS

        Function GetCustomerByRedirectToken(customersToken As String, wsPassword As String) As GetCustomerByRedirectTokenResponse
        Function GetACIProductsWithDetails(productCodes As List(Of String), customersToken As String, wsPassword As String) As GetACIProductsWithDetailsResponse
        Function AddACIProductToBasket(productCode As String, amount As Double, customersToken As String, wsPassword As String) As AddACIProductToBasketResponse
        ''' <summary>
        ''' Identifies the customer by login and password instead of the redirect token that the
        ''' other three members take.
        ''' </summary>
        Function GetBasketAndRemoveItsContent(customerLogin As String, customerPassword As String, wsPassword As String) As GetBasketAndRemoveItsContentResponse

    End Interface

    Public Interface IRemoteControlWS

        Function RestartApplication(password As String) As OperationResult
        Function RemoveAllSessions(password As String) As OperationResult

    End Interface

End Namespace
