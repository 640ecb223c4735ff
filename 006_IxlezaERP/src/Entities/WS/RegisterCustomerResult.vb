' Reports the outcome of a customer registration to service callers: validity, the existing-user
' flag, the new customer's IDs, name, currency and Guid, and a list of error codes. Constructors
' either start empty, set only validity, build a failed result from given errors, or convert an
' Entities.RegisterCustomerResult.
Namespace Entities.WS
    <System.Runtime.Serialization.DataContract([Name]:="RegisterCustomerResult")>
    Public Class RegisterCustomerResult
        <System.Runtime.Serialization.DataMember>
        Public Property IsValid As Boolean
        <System.Runtime.Serialization.DataMember>
        Public Property UserAllreadyExists As Boolean
        <System.Runtime.Serialization.DataMember>
        Public Property CustomerID As Integer
        <System.Runtime.Serialization.DataMember>
        Public Property HeadquatersID As Integer
        <System.Runtime.Serialization.DataMember>
        Public Property CustomerName As String
        <System.Runtime.Serialization.DataMember>
        Public Property CurrencyID As Integer
        <System.Runtime.Serialization.DataMember>
        Public Property Guid As String
        <System.Runtime.Serialization.DataMember>
        Public Property Errors As List(Of [Error])

        ''' <summary>
        ''' A default result has an empty Errors list and IsValid False.
        ''' </summary>
        Sub New()
            Me.Errors = New List(Of [Error])
        End Sub

        Sub New(isValid As Boolean)
            Me.Errors = New List(Of [Error])
            Me.IsValid = isValid
        End Sub

        ''' <summary>
        ''' Every call with this signature yields IsValid False, and the errors are kept in argument
        ''' order. With no arguments, the result is invalid but has no errors.
        ''' </summary>
        Sub New(ParamArray errorsParam As [Error]())
            Me.Errors = New List(Of [Error])
            Me.IsValid = False
            Me.Errors = New List(Of [Error])
            For Each item In errorsParam
                Me.Errors.Add(item)
            Next item
        End Sub

        Sub New(registerCustomerResult As Entities.RegisterCustomerResult)
            Me.Errors = New List(Of [Error])
            Me.IsValid = registerCustomerResult.IsValid
            Me.UserAllreadyExists = registerCustomerResult.UserAllreadyExists
            Me.CustomerID = registerCustomerResult.CustomerID
            Me.HeadquatersID = registerCustomerResult.HeadquatersID
            Me.CustomerName = registerCustomerResult.CustomerName
            Me.CurrencyID = registerCustomerResult.CurrencyID
            Me.Guid = registerCustomerResult.Guid
            ' For numeric or enum entries, CType keeps the underlying number, so a source value of
            ' 2 becomes DuplicateDIC. Numbers outside 0 to 3 are not rejected.
            For Each item In registerCustomerResult.Errors
                Me.Errors.Add(CType(item, [Error]))
            Next item
        End Sub

        ''' <summary>
        ''' The brackets are needed because Error is a Visual Basic keyword.
        ''' </summary>
        Public Enum [Error]
            General = 0
            DuplicateEmail = 1
            DuplicateDIC = 2
            DuplicateICO = 3
        End Enum
    End Class
End Namespace
