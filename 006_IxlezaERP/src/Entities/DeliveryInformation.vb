' Groups a delivery recipient's company name with an address and contact details.
Namespace Entities
Public Class DeliveryInformation

#Region "Properties"
    Public Property CompanyName As String
    Public Property Address As Ixleza.ERP.Entities.Address
    Public Property ContactInformation As Ixleza.ERP.Entities.ContactInformation
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Creates empty Address and ContactInformation objects so callers can set their properties
    ''' directly; CompanyName stays Nothing.
    ''' </summary>
    Public Sub New()
        Me.Address = New Ixleza.ERP.Entities.Address
        Me.ContactInformation = New Ixleza.ERP.Entities.ContactInformation
    End Sub
    ''' <summary>
    ''' Assigns the arguments as passed, without the defaults the parameterless constructor
    ''' supplies.
    ''' </summary>
    Public Sub New(ByVal companyName As String,
                   ByVal address As Entities.Address,
                   ByVal contactInformation As Entities.ContactInformation)
        Me.CompanyName = companyName
        Me.Address = address
        Me.ContactInformation = contactInformation
    End Sub
#End Region


End Class
End Namespace
