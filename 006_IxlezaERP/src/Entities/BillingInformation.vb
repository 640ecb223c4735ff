Namespace Entities
''' <summary>
''' Invoicing data of a customer: name, address, contacts and company identifiers
''' (Partners.Partner.GetBillingInformation fills it from SYSTEM_Kontakty).
''' </summary>
<Serializable()>
Public Class BillingInformation

#Region "Properties"
    Public Property CompanyName As String = ""
    Public Property FirstName As String = ""
    Public Property LastName As String = ""
    Public Property IsCompany As Boolean
    Public Property SearchName As String = ""
    Public Property SupplierShortName As String = ""
    Public Property Note1 As String = ""
    Public Property Note2 As String = ""
    Public Property Address As Address
    Public Property ContactInformation As ContactInformation
    Public Property CompanyInformation As CompanyInformation
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Empty nested objects, as in DeliveryInformation, so callers can read fields without checking for Nothing.
    ''' </summary>
    Public Sub New()
        Me.Address = New Address
        Me.ContactInformation = New ContactInformation
        Me.CompanyInformation = New CompanyInformation
    End Sub
#End Region

    ''' <summary>
    ''' The company name for a company, else first and last name; without those the company name.
    ''' </summary>
    Public Function GetCustomerName() As String
        If IsCompany Then Return CompanyName
        Dim Name As String = (FirstName & " " & LastName).Trim
        Return If(Name.Length > 0, Name, CompanyName)
    End Function

End Class
End Namespace
