' Describes a pickup place for an item, with the stock amount, opening hours and two flags, and is
' marked for both binary and data-contract serialization. GetLimitedAmount turns Amount into text,
' capping it at a few fixed thresholds.
Imports System.Runtime.Serialization

Namespace Entities

    ''' <summary>
    ''' Representation of pickup items of a branch and/or global pickup items
    ''' </summary>
    <Serializable>
    <DataContract>
    Public Class PersonalPickupItem

#Region "Properties"

        <DataMember>
        Public Property ID As Integer
        <DataMember>
        Public Property Name As String
        <DataMember>
        Public Property ShortName As String
        <DataMember>
        Public Property Amount As Double ' How is the amount of the item on this branch
        <DataMember>
        Public Property OpeningHours As OpeningHours ' Opening hours of the branch (or that branch, where you want to pick up an item)
        ''' <summary>
        ''' Both flags start True through their initializers whenever a constructor runs.
        ''' Data-contract deserialization runs no constructor, so a flag absent from the payload
        ''' comes back False.
        ''' </summary>
        <DataMember>
        Public Property IsUsableForSum As Boolean = True
        <DataMember>
        Public Property IsVisible As Boolean = True

#End Region

#Region "Ctors"

        ''' <summary>
        ''' Takes neither flag, so both stay True; the later overloads override IsUsableForSum and
        ''' then IsVisible.
        ''' </summary>
        Public Sub New(id As Integer, name As String, shortName As String, amount As Double)
            Me.ID = id
            Me.Name = name
            Me.ShortName = shortName
            Me.Amount = amount
        End Sub

        Public Sub New(id As Integer, name As String, shortName As String, amount As Double, isUsableForSum As Boolean)
            Me.ID = id
            Me.Name = name
            Me.ShortName = shortName
            Me.Amount = amount
            Me.IsUsableForSum = isUsableForSum
        End Sub

        Public Sub New(id As Integer, name As String, shortName As String, amount As Double, isUsableForSum As Boolean, isVisible As Boolean)
            Me.ID = id
            Me.Name = name
            Me.ShortName = shortName
            Me.Amount = amount
            Me.IsUsableForSum = isUsableForSum
            Me.IsVisible = isVisible
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Only limits of exactly 0, 5, 10 and 100 cap the value. With a limit of 10, an Amount of
        ''' 12 gives "&gt; 10", while exactly 10 gives "10" because the test is strictly greater. A
        ''' limit of 0 returns an empty string, and any other limit returns the plain amount in
        ''' current-culture formatting.
        ''' </summary>
        Public Function GetLimitedAmount(ByVal limit As Double) As String
            Dim amount As Double = Me.Amount
            Select Case limit
                Case 0
                    Return ""
                Case 5
                    Return If(amount > 5, "> 5", amount.ToString())
                Case 10
                    Return If(amount > 10, "> 10", amount.ToString())
                Case 100
                    Return If(amount > 100, "> 100", amount.ToString())
                Case Else
                    Return amount.ToString()
            End Select
        End Function

#End Region

    End Class

End Namespace
