' Wraps a string-to-string attribute dictionary for one vehicle variant, keeping the caller's
' dictionary reference.
Imports System.Runtime.Serialization

Namespace Entities.Levam
    <DataContract()> _
    Public Class VehicleVariantItem

        <DataMember()>
        Public Property Attributes As Dictionary(Of String, String)

        Public Sub New(ByVal attributes As Dictionary(Of String, String))
            Me.Attributes = attributes
        End Sub
    End Class
End Namespace
