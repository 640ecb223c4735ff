' Carries a name, value and unit across the web service. It is built either from raw strings or by
' copying a domain Entities.ProductAttribute.
Imports System.Runtime.Serialization

Namespace Entities.WS

    <DataContract(Name:="ProductAttribute")>
    Public Class ProductAttribute

        Public Sub New()
        End Sub

        ''' <summary>
        ''' UnitFormatMask is not set here and stays Nothing.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal value As String, ByVal unit As String)
            Me.Name = name
            Me.Value = value
            Me.Unit = unit
        End Sub

        ''' <summary>
        ''' A Nothing source gives an object with all four properties Nothing instead of throwing,
        ''' so list mappings can pass null elements through.
        ''' </summary>
        Public Sub New(ByVal productAttribute As Entities.ProductAttribute)
            If productAttribute IsNot Nothing Then
                Me.Name = productAttribute.Name
                Me.Value = productAttribute.Value
                Me.Unit = productAttribute.Unit
                Me.UnitFormatMask = productAttribute.UnitFormatMask
            End If
        End Sub

        <DataMember()>
        Public Property Name As String

        <DataMember()>
        Public Property Value As String

        <DataMember()>
        Public Property Unit As String

        <DataMember()>
        Public Property UnitFormatMask As String

    End Class

End Namespace
