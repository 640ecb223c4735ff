' Pairs an integer ID with a string sort key and a code for the web service. It is built from
' values or copied from a domain Entities.SortedID.
Imports System.Runtime.Serialization

Namespace Entities.WS

    <DataContract(Name:="SortedID")>
    Public Class SortedID

        Public Sub New()
        End Sub

        Public Sub New(ByVal sortKey As String, ByVal id As Integer)
            Me.SortKey = sortKey
            Me.ID = id
        End Sub

        ''' <summary>
        ''' A Nothing source leaves SortKey and Code as Nothing and ID as 0. The two-value
        ''' constructor never sets Code.
        ''' </summary>
        Public Sub New(ByVal sortedID As Entities.SortedID)
            If sortedID IsNot Nothing Then
                Me.SortKey = sortedID.SortKey
                Me.ID = sortedID.ID
                Me.Code = sortedID.Code
            End If
        End Sub

        <DataMember()>
        Public Property SortKey As String

        <DataMember()>
        Public Property ID As Integer

        <DataMember()>
        Public Property Code As String

    End Class

End Namespace
