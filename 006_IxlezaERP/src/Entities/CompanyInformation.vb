' Holds a company's registration and tax identifiers, VAT-payer flag, file number, currency and
' bank account as a mutable data object, built either empty or from its identifiers.
Imports Ixleza.ERP.Partners.Partner

Namespace Entities
Public Class CompanyInformation

#Region "Properties"
    Public Property Ico As String
    Public Property Dic As String
    Public Property Dic2 As String
    Public Property IsVatPayer As Boolean
    Public Property FileNumber As String
    Public Property Currency As ElvaLia.Culture.Currencies
    ''' <summary>
    ''' Initialized inline, so both constructors start with a new bank account instance.
    ''' </summary>
    Public Property BankAccount As New BankovniUcetPartnera
#End Region

#Region "Constructors"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Leaves FileNumber and Currency at their defaults.
    ''' </summary>
    Public Sub New(ByVal ico As String, ByVal dic As String, ByVal dic2 As String, ByVal isVatPayer As Boolean)
        Me.Ico = ico
        Me.Dic = dic
        Me.Dic2 = dic2
        Me.IsVatPayer = isVatPayer
    End Sub
#End Region

End Class
End Namespace
