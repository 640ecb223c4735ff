Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Communication

Namespace Communication.SMS
''' <summary>
''' Values are stored as given, with no trimming or checks. OpenVoxDirect trims Phone and Text and
''' does not send Prefix.
''' </summary>
Public Class Message
    ''' <summary>
    ''' The international prefix.
    ''' </summary>
    Public ReadOnly Property Prefix As String = ""

    ''' <summary>
    ''' The phone number, without the prefix.
    ''' </summary>
    Public ReadOnly Property Phone As String = ""

    ''' <summary>
    ''' The text to be sent.
    ''' </summary>
    Public ReadOnly Property Text As String = ""

    ''' <param name="Prefix">Prefix is the internationa prefix.</param>
    ''' <param name="Phone">Phone is the phone number, without the prefix.</param>
    Sub New(ByVal Prefix As String, ByVal Phone As String, ByVal Text As String)
        Me.Prefix = Prefix
        Me.Phone = Phone
        Me.Text = Text
    End Sub
End Class
End Namespace
