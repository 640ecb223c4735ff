''' <summary>
''' Plain data holder for a bank's ID, numeric code and name, set through the properties or the
''' constructor.
''' </summary>
Public Class BankInformation
    Public Property ID As Integer
    Public Property Code As Integer
    Public Property Name As String

    Public Sub New()
    End Sub

    Public Sub New(iD As Integer, code As Integer, name As String)
        Me.ID = iD
        Me.Code = code
        Me.Name = name
    End Sub
End Class
