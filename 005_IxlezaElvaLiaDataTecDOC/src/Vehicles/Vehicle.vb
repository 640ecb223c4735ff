' Vehicle is a TecDocItemsList keyed to itself, configured by a nested Params type. Params passes
' the context and language to ParamsBase and adds an engine ID.
Imports System.ServiceModel
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Data.TecDOC.Common

Namespace Vehicles

Public Class Vehicle
    Inherits TecDocItemsList(Of Vehicle, Vehicle.Params)
    Public Class Params
        Inherits ParamsBase
        Public Property IDEngine As Integer = -1
        ''' <summary>
        ''' The engine ID is always taken from the caller here, replacing the -1 field default.
        ''' </summary>
        Public Sub New(Context As String, Language As Languages, IDEngine As Integer)
            MyBase.New(Context, Language)
            Me.IDEngine = IDEngine
        End Sub
    End Class
    Public Sub New(Options As Params)
        MyBase.New(Options)
    End Sub
    Protected Overrides Sub ProcessInternal()
    End Sub

    Public Shared Function VehicleByKType(KType As String) As Vehicle
    End Function

    Public Shared Function VehicleByEngine(IDEngine As Integer) As Vehicle
    End Function

    Public Shared Function VehicleByNumberPlate(NoPlate As String) As Vehicle
    End Function
End Class
End Namespace
