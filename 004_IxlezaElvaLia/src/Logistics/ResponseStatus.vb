' Pairs a MethodResponseStatus value with a message string in two public, writable fields; the
' three constructors differ only in which parts the caller supplies.
Namespace Logistics
Public Class ResponseStatus
    Public ResponseStatusType As MethodResponseStatus
    Public ExceptionMessage As String
    Public Sub New(ByVal responseStatusType As MethodResponseStatus, ByVal exceptionMessage As String)
        Me.ResponseStatusType = responseStatusType
        Me.ExceptionMessage = exceptionMessage
    End Sub
    ''' <summary>
    ''' default without any errors 
    ''' </summary>
    Public Sub New(ByVal responseStatusType As MethodResponseStatus)
        Me.ResponseStatusType = responseStatusType
        ' The message is an empty string rather than Nothing, so its length can be read without a
        ' null check.
        Me.ExceptionMessage = ""
    End Sub
    ''' <summary>
    ''' Default Contructor, status NA 
    ''' </summary>
    Public Sub New()
        Me.ResponseStatusType = MethodResponseStatus._NA
        Me.ExceptionMessage = ""
    End Sub
End Class
End Namespace
