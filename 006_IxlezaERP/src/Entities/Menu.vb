' Groups MenuItem entries under a menu ID and name, and declares the main-menu modules. Each
' module carries a Description attribute from System.ComponentModel with its display text.
Imports System.ComponentModel

Namespace Entities
Public Class Menu

#Region "Properties"

    Public Property ID As Integer
    Public Property Name As String
    Public Property Items As List(Of MenuItem)

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Both constructors create an empty Items list, so Items is non-null from the start. With this
    ''' overload ID stays 0 and Name stays Nothing.
    ''' </summary>
    Public Sub New()
        Items = New List(Of MenuItem)
    End Sub

    Public Sub New(id As Integer, name As String)
        Me.ID = id
        Me.Name = name
        Me.Items = New List(Of MenuItem)
    End Sub

#End Region

#Region "Inner types"

    ''' <summary>
    ''' _NA is -1, outside the 1 to 10 range of the named modules. An unassigned MainMenuModules
    ''' value is 0, which is neither _NA nor any module.
    ''' </summary>
    Public Enum MainMenuModules As Integer
        <Description("Nevybráno")>
        _NA = -1
        <Description("TecDoc personal")>
        TecDocPersonal = 1
        <Description("TecDoc Commercial")>
        TecDocCommercial = 2
        <Description("Laximo")>
        Laximo = 3
        <Description("ACI Embedded")>
        AciEmbedded = 4
        <Description("Universal parts")>
        UniversalParts = 5
        <Description("Sale")>
        Sale = 6
        <Description("Service data")>
        ServiceData = 7
        <Description("Link")>
        Link = 8
        <Description("Levam")>
        Levam = 9
        <Description("TecDoc Motocycles")>
        TecDocMotorcycles = 10
    End Enum

#End Region

End Class
End Namespace
