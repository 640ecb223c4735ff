' Gives every API data type a shared base whose JSON passes through a custom converter and whose
' property-grid display is expandable. The converter serializes each value with a fresh default
' serializer that uses a shared resolver. That resolver gives types assignable to T an ordinary
' object contract with its converter cleared, so the converter attribute from the base is not
' applied a second time to the same value.
Imports System.ComponentModel
Imports Microsoft.VisualBasic.CompilerServices
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization

<TypeConverter(GetType(ExpandableObjectConverter))>
<JsonConverter(GetType(APIObject.NoTypeConverterJsonConverter(Of APIObject)))>
Public MustInherit Class APIObject

    Friend Class NoTypeConverterJsonConverter(Of T) : Inherits JsonConverter
        ''' <summary>
        ''' Shared so that the contracts this resolver caches are reused across calls.
        ''' </summary>
        Private Shared ReadOnly resolver As IContractResolver = New NoTypeConverterContractResolver()

        Public Overrides Function CanConvert(ByVal objectType As Type) As Boolean
            Return GetType(T).IsAssignableFrom(objectType)
        End Function

        Public Overrides Function ReadJson(ByVal reader As JsonReader, ByVal objectType As Type, ByVal existingValue As Object, ByVal serializer As JsonSerializer) As Object
            ' Settings of the calling serializer are not carried over to the new one.
            Return JsonSerializer.CreateDefault(New JsonSerializerSettings() With {
        .ContractResolver = resolver
    }).Deserialize(reader, objectType)
        End Function

        Public Overrides Sub WriteJson(ByVal writer As JsonWriter, ByVal value As Object, ByVal serializer As JsonSerializer)
            JsonSerializer.CreateDefault(New JsonSerializerSettings() With {
        .ContractResolver = resolver
    }).Serialize(writer, value)
        End Sub

        Public Class NoTypeConverterContractResolver : Inherits DefaultContractResolver

            Protected Overrides Function CreateContract(ByVal objectType As Type) As JsonContract
                If GetType(T).IsAssignableFrom(objectType) Then
                    ' if T can be assigned from this type then create an ordinary JsonObjectContract (ignore any custom Converter)
                    Dim contract As JsonObjectContract = MyBase.CreateObjectContract(objectType)
                    ' Clearing the converter is what stops recursion: otherwise the contract would
                    ' carry the attribute's converter, and Serialize would call WriteJson again on
                    ' the same value.
                    contract.Converter = Nothing
                    Return contract
                End If

                Return MyBase.CreateContract(objectType)
            End Function
        End Class
    End Class

End Class
