Imports System.Runtime.Serialization

Namespace Entities
''' <summary>
''' Under the data contract only Items is serialized.
''' </summary>
<Serializable()>
<DataContract()>
Public Class Branches
	<DataMember()>
	Public Property Items As List(Of Branch)

	''' <summary>
	''' Items starts empty so GetBranch can search without a null check. Deserializing through the
	''' data contract does not run this constructor, so Items can be Nothing when the data lacks it.
	''' </summary>
	Public Sub New()
		Me.Items = New List(Of Branch)()
	End Sub


	''' <summary>
	''' Returns Nothing when no branch has this ID. If IDs repeat, the first match in list order
	''' wins.
	''' </summary>
	Public Function GetBranch(id As Integer) As Branch
		Return Me.Items.Find(Function(x) x.ID = id)
	End Function
End Class

''' <summary>
''' Every constructor creates an empty Address. DeliveryInformation and OpeningHours get no default
''' and stay Nothing until assigned.
''' </summary>
<Serializable()>
Public Class Branch
#Region "Properties"
	Public Property ID As Integer
	Public Property DeliveryInformation As DeliveryInformation
	Public Property Name As String
	Public Property EshopName As String
	Public Property IC As String
	Public Property VATNumber As String
	''' <summary>
	''' ICDPH and VATNumber are separate values. ICDPH is set only by the twelve-argument and longer
	''' constructors.
	''' </summary>
	Public Property ICDPH As String
	Public Property PhoneNumber As String
	Public Property MobileNumber As String
	''' <summary>
	''' No constructor sets PhoneNumberPrefixID, so it stays 0 unless assigned.
	''' </summary>
	Public Property PhoneNumberPrefixID As Integer
	Public Property WebpageUrl As String
	Public Property FaxNumber As String
	Public Property EmailAddress As String
	''' <summary>
	''' BusinessHours is a plain string. The day flags in OpeningHours are kept apart and are not
	''' derived from it.
	''' </summary>
	Public Property BusinessHours As String
	''' <summary>
	''' Callers can fill Address fields directly because every constructor assigns a new Address.
	''' </summary>
	Public Property Address As Address
	''' <summary>
	''' OpeningHours has only the seven-flag constructor, so building one requires every day to be
	''' given.
	''' </summary>
	Public Property OpeningHours As OpeningHours

	''' <summary>
	''' Indicates whether the customer can manually pick up the goods with the branch.
	''' </summary>
	''' <returns></returns>
	Public Property IsPersonalPickingSupported As Boolean
	''' <summary>
	''' Indicates whether login permission is required for the customer.
	''' </summary>
	''' <returns></returns>
	Public Property IsCustomerLoginPermissionRequired As Boolean
#End Region


#Region "Constructors"
	''' <summary>
	''' Leaves every property except Address at its default value.
	''' </summary>
	Public Sub New()
		Me.Address = New Address()
	End Sub
	''' <summary>
	''' Creates a branch instance.
	''' </summary>
	''' <param name="id">ID of the branch.</param>
	''' <param name="name">Branch name.</param>
	''' <param name="phoneNumber">Branch phone number.</param>
	''' <param name="faxNumber">Branch fax number.</param>
	''' <param name="emailAddress">Branch email address.</param>
	''' <param name="businessHours">Branch business hours.</param>
	''' <param name="isPersonalPickingSupported">
	''' Indicates whether the customer can manually pick up the goods with the branch.
	''' </param>
	Public Sub New(id As Integer, name As String, phoneNumber As String, faxNumber As String, emailAddress As String, businessHours As String, isPersonalPickingSupported As Boolean)
		' This overload leaves IC, VATNumber, ICDPH, MobileNumber, WebpageUrl and EshopName as
		' Nothing.
		Me.ID = id
		Me.Name = name
		Me.PhoneNumber = phoneNumber
		Me.FaxNumber = faxNumber
		Me.EmailAddress = emailAddress
		Me.BusinessHours = businessHours
		Me.IsPersonalPickingSupported = isPersonalPickingSupported
		Me.Address = New Address()
	End Sub

	''' <summary>
	''' Creates a branch instance.
	''' </summary>
	''' <param name="id">ID of the branch.</param>
	''' <param name="name">Branch name.</param>
	''' <param name="ic">Branch personal identification number.</param>
	''' <param name="vatNumber">Branch vat ID number.</param>
	''' <param name="phoneNumber">Branch phone number.</param>
	''' <param name="faxNumber">Branch fax number.</param>
	''' <param name="emailAddress">Branch email address.</param>
	''' <param name="businessHours">Branch business hours.</param>
	''' <param name="isPersonalPickingSupported">
	''' Indicates whether the customer can manually pick up the goods with the branch.
	''' </param>
	Public Sub New(id As Integer, name As String, ic As String, vatNumber As String, phoneNumber As String, faxNumber As String, emailAddress As String, businessHours As String, isPersonalPickingSupported As Boolean)
		' Adds IC and VATNumber over the seven-argument overload. MobileNumber, WebpageUrl, ICDPH
		' and EshopName stay Nothing.
		Me.ID = id
		Me.Name = name
		Me.IC = ic
		Me.VATNumber = vatNumber
		Me.PhoneNumber = phoneNumber
		Me.FaxNumber = faxNumber
		Me.EmailAddress = emailAddress
		Me.BusinessHours = businessHours
		Me.IsPersonalPickingSupported = isPersonalPickingSupported
		Me.Address = New Address()
	End Sub

	''' <summary>
	''' Creates a branch instance.
	''' </summary>
	''' <param name="id">ID of the branch.</param>
	''' <param name="name">Branch name.</param>
	''' <param name="ic">Branch personal identification number.</param>
	''' <param name="vatNumber">Branch vat ID number.</param>
    ''' <param name="icDPH">Branch vat ID number.</param>
    ''' <param name="phoneNumber">Branch phone number.</param>
	''' <param name="faxNumber">Branch fax number.</param>
	''' <param name="emailAddress">Branch email address.</param>
	''' <param name="businessHours">Branch business hours.</param>
	''' <param name="isPersonalPickingSupported">
	''' Indicates whether the customer can manually pick up the goods with the branch.
	''' </param>
	Public Sub New(id As Integer, name As String, ic As String, vatNumber As String, phoneNumber As String, faxNumber As String, emailAddress As String, businessHours As String, isPersonalPickingSupported As Boolean, mobileNumber As String, webpageUrl As String, icDPH As String)
		' Newer parameters follow isPersonalPickingSupported, so icDPH is last in the signature
		' even though it is assigned beside IC. Positional callers must follow the signature
		' order.
		Me.ID = id
		Me.Name = name
		Me.IC = ic
		Me.ICDPH = icDPH
        Me.VATNumber = vatNumber
		Me.PhoneNumber = phoneNumber
		Me.FaxNumber = faxNumber
		Me.EmailAddress = emailAddress
		Me.BusinessHours = businessHours
		Me.IsPersonalPickingSupported = isPersonalPickingSupported
		Me.MobileNumber = mobileNumber
		Me.WebpageUrl = webpageUrl
		Me.Address = New Address()
	End Sub

	''' <summary>
	''' Creates a branch instance.
	''' </summary>
	''' <param name="id">ID of the branch.</param>
	''' <param name="name">Branch name.</param>
	''' <param name="ic">Branch personal identification number.</param>
	''' <param name="vatNumber">Branch vat ID number.</param>
	''' <param name="icDPH">Branch vat ID number.</param>
	''' <param name="phoneNumber">Branch phone number.</param>
	''' <param name="faxNumber">Branch fax number.</param>
	''' <param name="emailAddress">Branch email address.</param>
	''' <param name="businessHours">Branch business hours.</param>
	''' <param name="isPersonalPickingSupported">
	''' Indicates whether the customer can manually pick up the goods with the branch.
	''' </param>
	''' <param name="isCustomerLoginPermissionRequired">
	''' Indicates whether login permission is required for the customer.
	''' </param>
	Public Sub New(id As Integer, name As String, ic As String, vatNumber As String, phoneNumber As String, faxNumber As String, emailAddress As String, businessHours As String, isPersonalPickingSupported As Boolean, mobileNumber As String, webpageUrl As String, icDPH As String, isCustomerLoginPermissionRequired As Boolean)
		' Same as the twelve-argument overload plus the login-permission flag. EshopName stays
		' Nothing.
		Me.ID = id
		Me.Name = name
		Me.IC = ic
		Me.ICDPH = icDPH
        Me.VATNumber = vatNumber
		Me.PhoneNumber = phoneNumber
		Me.FaxNumber = faxNumber
		Me.EmailAddress = emailAddress
		Me.BusinessHours = businessHours
		Me.IsPersonalPickingSupported = isPersonalPickingSupported
		Me.MobileNumber = mobileNumber
        Me.WebpageUrl = webpageUrl
        Me.IsCustomerLoginPermissionRequired = isCustomerLoginPermissionRequired
        Me.Address = New Address()
	End Sub

	''' <summary>
	''' Creates a branch instance.
	''' </summary>
	''' <param name="id">ID of the branch.</param>
	''' <param name="name">Branch name.</param>
	''' <param name="ic">Branch personal identification number.</param>
	''' <param name="vatNumber">Branch vat ID number.</param>
	''' <param name="icDPH">Branch vat ID number.</param>
	''' <param name="phoneNumber">Branch phone number.</param>
	''' <param name="faxNumber">Branch fax number.</param>
	''' <param name="emailAddress">Branch email address.</param>
	''' <param name="businessHours">Branch business hours.</param>
	''' <param name="isPersonalPickingSupported">
	''' Indicates whether the customer can manually pick up the goods with the branch.
	''' </param>
	''' <param name="isCustomerLoginPermissionRequired">
	''' Indicates whether login permission is required for the customer.
	''' </param>
	Public Sub New(id As Integer, name As String, ic As String, vatNumber As String, phoneNumber As String, faxNumber As String, emailAddress As String, businessHours As String, isPersonalPickingSupported As Boolean, mobileNumber As String, webpageUrl As String, icDPH As String, isCustomerLoginPermissionRequired As Boolean, eshopName As String)
        ' Only this overload sets EshopName. It still leaves PhoneNumberPrefixID,
        ' DeliveryInformation and OpeningHours unset.
        Me.ID = id
        Me.Name = name
        Me.IC = ic
        Me.ICDPH = icDPH
        Me.VATNumber = vatNumber
        Me.PhoneNumber = phoneNumber
        Me.FaxNumber = faxNumber
        Me.EmailAddress = emailAddress
        Me.BusinessHours = businessHours
        Me.IsPersonalPickingSupported = isPersonalPickingSupported
        Me.MobileNumber = mobileNumber
        Me.WebpageUrl = webpageUrl
        Me.IsCustomerLoginPermissionRequired = isCustomerLoginPermissionRequired
		Me.EshopName = eshopName
		Me.Address = New Address()
	End Sub
#End Region
End Class


''' <summary>
''' Each flag is True when the branch is open that day. The only constructor takes all seven, in
''' order Monday to Sunday.
''' </summary>
<Serializable()>
Public Class OpeningHours
#Region "Properties"
    Public Property Monday As Boolean
    Public Property Tuesday As Boolean
    Public Property Wednesday As Boolean
    Public Property Thursday As Boolean
    Public Property Friday As Boolean
    Public Property Saturday As Boolean
    Public Property Sunday As Boolean
#End Region


#Region "Constructors"
    ''' <summary>
    ''' Creates instance of OpeningHours class
    ''' </summary>
    ''' <param name="monday">Open on monday</param>
    ''' <param name="tuesday">Open on tuesday</param>
    ''' <param name="wednesday">Open on wednesday</param>
    ''' <param name="thursday">Open on thursday</param>
    ''' <param name="friday">Open on friday</param>
    ''' <param name="saturday">Open on saturday</param>
    ''' <param name="sunday">Open on sunday</param>
    Public Sub New(monday As Boolean, tuesday As Boolean, wednesday As Boolean, thursday As Boolean, friday As Boolean, saturday As Boolean, sunday As Boolean)
        Me.Monday = monday
        Me.Tuesday = tuesday
        Me.Wednesday = wednesday
        Me.Thursday = thursday
        Me.Friday = friday
        Me.Saturday = saturday
        Me.Sunday = sunday
    End Sub
#End Region
End Class
End Namespace
