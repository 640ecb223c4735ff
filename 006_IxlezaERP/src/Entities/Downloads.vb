' Holds the result of a customer registration as a serializable data contract, plus simple holders
' for a list of downloadable files. A RegisterCustomerResult is built either from a validity flag
' or from error codes. The error-code path always marks it invalid and keeps the codes in the
' order they were given.
Imports System.Runtime.Serialization
Imports Newtonsoft.Json

Namespace Entities
<DataContract()>
    Public Class RegisterCustomerResult
        Public Enum [Error]
            General
            DuplicateEmail
            DuplicateDIC
            DuplicateICO
        End Enum

        <DataMember()>
        Public Property IsValid As Boolean = False

        <DataMember()>
        Public Property UserAllreadyExists As Boolean = False

        ''' <summary>
        ''' Assigning Nothing to an Integer yields 0, so this and the other ID properties read 0
        ''' until they are set.
        ''' </summary>
        <DataMember()>
        Public Property CustomerID As Integer = Nothing

        <DataMember()>
        Public Property HeadquatersID As Integer = Nothing

        <DataMember()>
        Public Property DeliveryID As Integer = Nothing

        <DataMember()>
        Public Property CustomerName As String = Nothing

        <DataMember()>
        Public Property CurrencyID As Integer = Nothing

        <DataMember()>
        Public Property [Guid] As String = Nothing

        ''' <summary>
        ''' Only the ParamArray constructor creates this list; after New(isValid) it stays Nothing,
        ''' so readers must check for that.
        ''' </summary>
        <DataMember()>
        Public Property Errors As List(Of [Error])

        Public Sub New(isValid As Boolean)
            Me.IsValid = isValid
        End Sub

        ''' <summary>
        ''' A call with no arguments passes an empty array, giving an invalid result with an empty
        ''' list. An explicit Nothing array is skipped by the check below, but the list is still
        ''' created.
        ''' </summary>
        Public Sub New(ParamArray errorsParam() As [Error])
            Me.IsValid = False
            Me.Errors = New List(Of [Error])

            If errorsParam IsNot Nothing Then
                For Each item In errorsParam
                    Me.Errors.Add(item)
                Next
            End If
        End Sub
    End Class

    Public Class Downloads
        Public Property Items As List(Of DownloadItem)

        Public Sub New()
            Items = New List(Of DownloadItem)
        End Sub
    End Class

    Public Class DownloadItem
        Public Property ID As Integer
        Public Property Name As String
        Public Property Description As String

        Public Property FileName As String
        Public Property Size As Double
        Public Sub New(id As Integer, name As String, description As String, fileName As String, size As Double)
            Me.ID = id
            Me.Name = name
            Me.Description = description
            Me.FileName = fileName
            Me.Size = size
        End Sub
    End Class


End Namespace
