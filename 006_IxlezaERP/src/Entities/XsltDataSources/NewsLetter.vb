' Holds one e-mail address and serializes it to an XML string with XmlSerializer, for use as an
' XSLT data source.
Imports System.Xml.Serialization
Imports System.IO

Namespace Entities.XsltDataSources
    Public Class NewsLetter
        Public Property Email As String

        Public Function Serialize() As String
            Dim xmlSerializer = New Xml.Serialization.XmlSerializer(Me.GetType())
            ' StringWriter reports UTF-16, so the XML declaration names utf-16.
            Using result = New StringWriter()
                xmlSerializer.Serialize(result, Me)
                Return result.ToString()
            End Using
        End Function

    End Class
End Namespace
