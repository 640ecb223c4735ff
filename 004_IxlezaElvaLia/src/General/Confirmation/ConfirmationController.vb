' Wraps a method's outcome: MethodResponse(Of T) pairs a ResponseStatus with an optional value of
' T, and ResponseStatus carries a MethodResponseStatus plus an exception message. The
' parameterless constructors of both classes lead to a default state of _NA with an empty message.
Imports System.Linq.Expressions
Imports Ixleza.ElvaLia.General.Confirmation.MethodResultStatus

Namespace General.Confirmation

    Public Class MethodResponse(Of T)
        ''' <summary>
        ''' Export Result Status
        ''' </summary>
        ''' 
        Public ResponseStatus As ResponseStatus

        ''' <summary>
        ''' Result Value
        ''' </summary>
        ''' 
        Public ResponseValue As T

        ''' <summary>
        ''' Contructor
        ''' </summary>
        ''' 
        Public Sub New(ByVal responseStatus As ResponseStatus, ByVal responseValue As T)
            Me.ResponseStatus = responseStatus
            Me.ResponseValue = responseValue
        End Sub

        ''' <summary>
        ''' ResponseValue keeps the default of T here, which is Nothing for reference types.
        ''' </summary>
        Public Sub New(ByVal responseStatus As ResponseStatus)
            Me.ResponseStatus = responseStatus
        End Sub

        Public Sub New()
            ' A fresh ResponseStatus is created, so ResponseStatus is not Nothing after this
            ' constructor.
            Me.ResponseStatus = New ResponseStatus()
        End Sub

    End Class

    Public Class ResponseStatus

        ''' <summary>
        ''' Export Response Status Type
        ''' </summary>
        ''' 
        Public ResponseStatusType As MethodResponseStatus
        ''' <summary>
        ''' Set Exception Message
        ''' </summary>
        ''' 
        Public ExceptionMessage As String

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' 
        Public Sub New(ByVal responseStatusType As MethodResponseStatus, ByVal exceptionMessage As String)
            Me.ResponseStatusType = responseStatusType
            Me.ExceptionMessage = exceptionMessage
        End Sub

        Public Sub New(ByVal responseStatusType As MethodResponseStatus)
            Me.ResponseStatusType = responseStatusType
            ' The message is set to an empty string rather than left as Nothing.
            Me.ExceptionMessage = ""
        End Sub

        Public Sub New()
            ' _NA is the status used when none is given.
            Me.ResponseStatusType = MethodResponseStatus._NA
            Me.ExceptionMessage = ""
        End Sub

    End Class

End Namespace
