Imports System.ComponentModel.DataAnnotations

Public MustInherit Class Request
    Inherits APIObject

    Protected Sub New()
        Token = ""
        Language = ElvaLia.Culture.Languages._NA
    End Sub

    ''' <summary>
    ''' Required rejects the empty string set in the constructor, so a token must be supplied; it
    ''' may be at most 35 characters.
    ''' </summary>
    <Required>
    <MinLength(1)> <MaxLength(35)>
    Public Property Token As String
    <RequiredEnumField(ErrorMessage:="Language must be set")>
    Public Property Language As ElvaLia.Culture.Languages

End Class


Public MustInherit Class Response
    Inherits APIObject

    Public Sub New()
        StatusText = ""
        Duration = 0
    End Sub

    ''' <summary>
    ''' Set when the response is constructed, and Duration is measured from this point.
    ''' </summary>
    Private DurationStart As Long = DateTime.Now.Ticks

    Private iStatus As ResponseStatus
    Public Property Status As ResponseStatus
        Get
            Return iStatus
        End Get
        Set(value As ResponseStatus)
            iStatus = value
            ' Every Status assignment recomputes Duration, so the last one counts; setting it 250
            ' ms after construction gives 250.
            Finish()
        End Set
    End Property
    Public Property StatusText As String

    Public Property Duration As Long
    Private Sub Finish()
        Duration = CLng(New TimeSpan(DateTime.Now.Ticks - DurationStart).TotalMilliseconds)
    End Sub

End Class


Public Class RequiredEnumFieldAttribute
    Inherits RequiredAttribute

    ''' <summary>
    ''' Returns False for Nothing, for non-enum values, for numbers that match no declared
    ''' member and for the _NA member, which the constructor sets for a value that was never set.
    ''' </summary>
    Public Overrides Function IsValid(value As Object) As Boolean
        If value Is Nothing Then Return False

        Dim t = value.GetType

        Return (t.IsEnum AndAlso
              System.Enum.IsDefined(t, value) AndAlso
              System.Enum.GetName(t, value) <> "_NA")
    End Function
End Class


Public Class MinCountAttribute
    Inherits MinLengthAttribute

    Public Sub New(length As Integer)
        MyBase.New(length)
    End Sub

    ''' <summary>
    ''' MinLength, also for lists: on .NET Framework and Mono MinLength counts only strings and arrays.
    ''' </summary>
    Public Overrides Function IsValid(value As Object) As Boolean
        Return If(TypeOf value Is ICollection, DirectCast(value, ICollection).Count >= Length, MyBase.IsValid(value))
    End Function
End Class
