Namespace Entities
''' <summary>
''' Type CMS text actions
''' </summary>
Public Class TextActions

#Region "Properties"

    ''' <summary>
    ''' List of text actions
    ''' </summary>
    ''' <returns></returns>
    Public Property Items As List(Of TextActionItem)

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Creates instance of text actions class
    ''' </summary>
    Public Sub New()
        ' Items starts empty rather than Nothing, so callers can add or loop without a null check.
        Items = New List(Of TextActionItem)()
    End Sub

#End Region

End Class
End Namespace
