' Describes one vehicle engine as a data object serialized with Newtonsoft.Json, linked to its
' Model and through that to a Manufacturer. Its identity (model, ID, name) is fixed by the
' constructor, while the technical details are settable properties filled in afterwards. ToString
' builds a key-like text from the engine, model and manufacturer IDs.
Imports System.ComponentModel
Imports Newtonsoft.Json

Namespace Catalogs.Vehicles
    Public Class Engine
        ''' <summary>
        ''' JsonRequired makes Newtonsoft.Json fail deserialization when any of these four members
        ''' is absent from the JSON.
        ''' </summary>
        <JsonRequired> Public ReadOnly Property Model As Model
        <JsonRequired> Public ReadOnly Property ID As Long = -1
        <JsonRequired> Public ReadOnly Property Name As String = String.Empty
        <JsonRequired> Public Property EngineNumber As Integer = -1
        Public Property Cylinder As Integer = 0
        Public Property Valves As Integer = 0
        Public Property FirstCountry As String = String.Empty
        Public Property ManufacturerName As String = String.Empty
        Public Property ModelName As String = String.Empty
        Public Property PowerKW As Integer = 0
        Public Property PowerHP As Integer = 0
        Public Property FuelType As String = String.Empty
        Public Property FuelTypeProcess As String = String.Empty
        Public Property ManufacturedFrom As Integer = 0
        Public Property ManufacturedTo As Integer = 0
        Public Property ConstructionType As String = String.Empty
        Public Property ImpulsionType As String = String.Empty
        Public Property BreakeSystem As String = String.Empty
        Public Property CapacityCcm As Integer = 0
        Public Property CapacityLiters As Integer = 0
        Public Property KBANumbers As List(Of String) = New List(Of String)
        Public Property MotorCodes As List(Of String) = New List(Of String)
        Public Property Cabs As List(Of String) = New List(Of String)
        Public Property PictureID As String = String.Empty
        Public Property PictureURL As String = String.Empty

        ReadOnly Property MotorCodesToString As String
            Get
                Dim vRet As String = ""
                For Each Item As String In Me.MotorCodes
                    ' Joins codes with " | ", so {"A","B","C"} gives "A | B | C". The separator
                    ' depends on whether the text so far is empty, so an empty first code is
                    ' absorbed: {"","B"} gives "B".
                    If vRet.Length = 0 Then
                        vRet = Item
                    Else
                        vRet &= " | " & Item
                    End If
                Next
                Return vRet
            End Get
        End Property
        Sub New(ByVal Model As Model, ByVal ID As Integer, ByVal Name As String)
            ' Read-only auto-properties are assigned through their generated backing fields; the
            ' Integer ID widens into the Long property.
            Me._Model = Model
            Me._ID = ID
            Me._Name = Name
        End Sub
        Public Overloads Overrides Function ToString() As String
            ' Without a model every related ID is written as -1, so engine 5 gives
            ' "Engine=5_Model=-1_Manufacturer=-1_Type=-1".
            If Me.Model IsNot Nothing Then
                Return "Engine=" & ID & "_Model=" & Model.ID & "_Manufacturer=" & Me.Model.Manufacturer.ID & "_Type=" & Me.Model.Manufacturer.TargetType
            Else
                Return "Engine=" & ID & "_Model=" & -1 & "_Manufacturer=" & -1 & "_Type=" & -1
            End If
        End Function

        ReadOnly Property BaseType As Engine
            Get
                ' Returns this same instance, not a copy.
                Return Me
            End Get
        End Property
    End Class


End Namespace
