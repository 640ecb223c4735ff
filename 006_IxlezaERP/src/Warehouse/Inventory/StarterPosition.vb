Namespace Warehouse.Inventory
''' <summary> Základní pozice výrobku, z které se začalo ve skladě hledat. </summary>
Public Class StarterPosition
#Region "Properties" 
    ''' <summary>
    ''' ID and Name defaults are always replaced, because the only constructor sets both.
    ''' </summary>
    Property ID As Integer = -1
    Property Name As String = ""
    ''' <summary>
    ''' Nothing for a Date is Date.MinValue, not a null, so an unchecked position holds that value.
    ''' </summary>
    Property LastTimeChecked As Date = Nothing
    Property WrongQuantityOnLocation As Boolean = False
#End Region 'Properties
#Region "Methods" 
    ''' <summary> ToString. </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function
#End Region 'Methods
#Region "Constructor" 
    ''' <summary> Constructor. </summary>
    Public Sub New(ID As Integer, Name As String)
        Me.ID = ID
        Me.Name = Name
    End Sub
#End Region 'Constructor
End Class
End Namespace
