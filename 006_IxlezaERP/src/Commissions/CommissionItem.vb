' Holds one commission rule: its source, the beneficiary type and ID, the percentage, whether it
' is guaranteed, and which price it is calculated from.
Namespace Commissions

    Public Class CommissionItem

        Public Property Source As CommissionSource = CommissionSource._na
        Public Property IDBeneficiaryType As BeneficiaryTypes = BeneficiaryTypes.InternalDirect
        Public Property IDBeneficiary As Integer = -1
        Public Property ValuePercent As Double = 0
        Public Property Description As String = ""
        Public Property Guaranteed As Boolean = False
        Public Property PriceSource As CommissionPriceSource = CommissionPriceSource.Discounted

        ''' <summary>
        ''' Sets every property except Description, which keeps its empty default.
        ''' </summary>
        Public Sub New(ByVal Source As CommissionSource, ByVal IDBeneficiaryType As BeneficiaryTypes, ByVal IDBeneficiary As Integer, ByVal ValuePercent As Double, ByVal Guaranteed As Boolean, ByVal PriceSource As CommissionPriceSource)
            Me.Source = Source
            Me.IDBeneficiaryType = IDBeneficiaryType
            Me.IDBeneficiary = IDBeneficiary
            Me.ValuePercent = ValuePercent
            Me.Guaranteed = Guaranteed
            Me.PriceSource = PriceSource
        End Sub

    End Class

End Namespace
