' Serializable outcome object that carries a success flag, and optionally error text, a string
' return value, a new record's ID and a list of returned IDs. Each constructor sets a different
' subset, and whatever it leaves out keeps its default: False, 0 or Nothing. ReturnedIDs is never
' set here.
Namespace Entities

    <Serializable>
    Public Class OperationResult

#Region "Properties"
        Public Property IsValid As Boolean
        Public Property NewRecordID As Long
        Public Property ErrorText As String
        Public Property ReturnValue As String
        Public Property ReturnedIDs As List(Of Integer)
#End Region

#Region "Constructors"
        Public Sub New(isValid As Boolean)
            Me.IsValid = isValid
        End Sub

        ''' <summary>
        ''' A lone string always means failure, so IsValid is forced to False.
        ''' </summary>
        Public Sub New(errorText As String)
            Me.IsValid = False
            Me.ErrorText = errorText
        End Sub

        Public Sub New(isValid As Boolean, returnValue As String)
            Me.IsValid = isValid
            Me.ReturnValue = returnValue
        End Sub

        ''' <summary>
        ''' The orderID argument is stored in NewRecordID.
        ''' </summary>
        Public Sub New(isValid As Boolean, returnValue As String, orderID As Long)
            Me.IsValid = isValid
            Me.ReturnValue = returnValue
            Me.NewRecordID = orderID
        End Sub

#End Region

    End Class

End Namespace
