Imports System.Runtime.Serialization

Namespace Entities.WS

    ''' <summary>
    ''' The contract name is fixed to CashbackBonus, and only the two DataMember properties are
    ''' serialized.
    ''' </summary>
    <DataContract(Name:="CashbackBonus")>
    Public Class CashbackBonus

        ''' <summary>
        ''' Lets callers create an empty instance and set both properties directly.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' A Nothing source leaves ProductID 0 and Price 0.
        ''' </summary>
        Public Sub New(ByVal cashbackBonus As Entities.CashbackBonus)
            If (cashbackBonus IsNot Nothing) Then
                ' Only ProductID and Price are copied from the source entity.
                Me.ProductID = cashbackBonus.ProductID
                Me.Price = cashbackBonus.Price
            End If
        End Sub

        <DataMember()>
        Public Property ProductID As Integer

        <DataMember()>
        Public Property Price As Double

    End Class

End Namespace
