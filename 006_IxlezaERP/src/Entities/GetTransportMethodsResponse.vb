' Pairs a default transport ID with the HTML that renders the available transport methods. Both
' values are set through the constructor.
Namespace Entities

    ''' <summary>
    ''' GetTransportMethods response model
    ''' </summary>
    Public Class GetTransportMethodsResponse

#Region "Class interface"

        ''' <summary>
        ''' Plain integer with no range check. Zero or a negative value is stored as given.
        ''' </summary>
        Public Property DefaultTransportID As Integer

        Public Property TransportsHTMLContent As String

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        Public Sub New(defaultTransportID As Integer, transportsHTMLContent As String)
            Me.DefaultTransportID = defaultTransportID
            Me.TransportsHTMLContent = transportsHTMLContent
        End Sub

#End Region

    End Class

End Namespace
