' Abstract base for document search filters: customer, customer branch, date range and free text.
Imports System.ComponentModel

Namespace Documents

<TypeConverter(GetType(ExpandableObjectConverter))>
Public MustInherit Class DocumentSearchParams
    ' ----------------------------------------------------------------
    ' ----------------------------------------------------------------
#Region "Properties"
    ''' <summary>
    ''' Both customer filters start at -1.
    ''' </summary>
    Public Property IDCustomer As Integer = -1
    Public Property IDCustomerBranch As Int32 = -1
    ''' <summary>
    ''' New Date gives DateTime.MinValue, so both dates start at their minimum until set.
    ''' </summary>
    Public Property DateFrom As New Date
    Public Property DateTo As New Date
    Public Property SearchPhrase As String = ""
#End Region
End Class
End Namespace
