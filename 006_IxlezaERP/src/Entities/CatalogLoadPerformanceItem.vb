' Carries one named timing in whole milliseconds as a data contract, so both properties serialize
' together.
Imports System.Runtime.Serialization

Namespace Entities
	<DataContract>
	Public Class CatalogLoadPerformanceItem

		<DataMember>
		Public Property Name As String

		<DataMember>
		Public Property ElapsedMilliseconds As Integer


		''' <summary>
		''' This is the only constructor; DataContractSerializer skips constructors when
		''' deserializing.
		''' </summary>
		Public Sub New(name As String, elapsedMilliseconds as Integer)
			Me.Name = name
			Me.ElapsedMilliseconds = elapsedMilliseconds
		End Sub

	End Class
End Namespace
