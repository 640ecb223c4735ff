' Request for delivery notes issued within a date range, which can optionally cover every
' subsidiary.
Namespace Documents.DeliveryNotes

Public Class Request

    Inherits Ixleza.Core.API.Request


    ''' <summary>
    ''' For a Date, Nothing is its minimum value, and that is the value this property keeps when the
    ''' caller sends no date.
    ''' </summary>
    <ComponentModel.DataAnnotations.Required,
     ComponentModel.Description("Start date for the request")>
    Public Property DateFrom As Date = Nothing

    <ComponentModel.DataAnnotations.Required,
     ComponentModel.Description("End date for the request")>
    Public Property DateTo As Date = Nothing

    <ComponentModel.Description("If given authentication belongs to the headquarters and this property is set to true, all delivery notes for all subsidiaries will be returned. Otherwise only delivery notes issued for the headquarter will be returned")>
    Public Property LoadAll As Boolean = True

End Class

End Namespace
