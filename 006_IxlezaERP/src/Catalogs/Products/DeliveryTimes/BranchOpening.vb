' Holds one branch's opening hours as time-of-day spans with an optional break, marked for JSON
' serialization and expandable display in property grids. Every stored property is JsonRequired,
' so Newtonsoft.Json rejects input that omits any of them.
Imports System.ComponentModel
Imports Newtonsoft.Json

Namespace Catalogs.Products.DeliveryTimes

    ''' <summary>
    ''' Čas otevření pobočky
    ''' </summary>
    <Serializable, JsonObject, TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class BranchOpening
        <JsonRequired> Public Property IDBranch As Integer = -1
        <JsonRequired> Public Property TimeOpen As TimeSpan = New TimeSpan
        <JsonRequired> Public Property TimeBrakeStart As TimeSpan = New TimeSpan
        <JsonRequired> Public Property TimeBrakeFinish As TimeSpan = New TimeSpan
        <JsonRequired> Public Property TimeClose As TimeSpan = New TimeSpan
        <JsonRequired> Public Property IsOpen As Boolean = False
        Public ReadOnly Property HasBreak As Boolean
            Get
                ' A break counts only when both ends are nonzero, because a zero TimeSpan means
                ' unset. A start of 12:00 with a finish of 0 gives False, and so would a break
                ' starting exactly at midnight.
                If TimeBrakeStart.Ticks > 0 And TimeBrakeFinish.Ticks > 0 Then Return True Else Return False
            End Get
        End Property
        Public Sub New(IDBranch As Integer)
            Me.IDBranch = IDBranch
        End Sub
    End Class


End Namespace
