' Defines a vehicle manufacturer and its models, with identity set once in the constructors and
' each Model holding a reference back to its Manufacturer.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.Catalogs.TecDOC
Imports Newtonsoft.Json

Namespace Catalogs.Vehicles
    ''' <summary>
    ''' ExpandableObjectConverter lets a property grid show a Manufacturer's properties as an
    ''' expandable sub-item.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class Manufacturer
        Public ReadOnly Property TargetType As TecDocTargetType = TecDocTargetType.NA
        Public ReadOnly Property ID As Integer = -1
        Public ReadOnly Property Name As String = ""
        Public Property Favoring As ManufacturerFavoring = ManufacturerFavoring.none
        Sub New(ByVal TargetType As TecDocTargetType, ByVal ID As Integer, ByVal Name As String)
            Me._TargetType = TargetType
            Me._ID = ID
            Me._Name = Name
        End Sub
    End Class

    Public Class Model
        Property ID As Integer
        Property Name As String
        Property ConsYearFrom As Integer
        Property ConsYearTo As Integer
        ReadOnly Property Manufacturer As Manufacturer

        Public Sub New(Manufacturer As Manufacturer, ID As Integer)
            ' Short form for when only the model ID is known: the name stays empty and both
            ' construction years are 0.
            Me.New(Manufacturer, ID, "", 0, 0)
        End Sub
        Public Sub New(Manufacturer As Manufacturer, ID As Integer, Name As String, YearFrom As Integer, YearTo As Integer)
            Me._Manufacturer = Manufacturer
            Me.ID = ID
            Me.Name = Name
            Me.ConsYearFrom = YearFrom
            Me.ConsYearTo = YearTo
        End Sub
    End Class

End Namespace
