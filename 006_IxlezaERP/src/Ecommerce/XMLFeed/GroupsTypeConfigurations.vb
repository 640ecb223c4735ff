' Keeps every GroupsTypeConfiguration in one XML string held in the GroupsType setting of the
' XMLFeed global configuration. Each read of list parses that string into a new SortedList keyed
' by ID. Changes to the returned list are therefore lost unless the whole list is assigned back,
' and the setter then rewrites the stored string in full.
Imports System.Reflection
Imports System.Xml

Namespace Ecommerce.XMLFeed
Public Class GroupsTypeConfigurations
  Public Shared Property list() As SortedList(Of Integer, GroupsTypeConfiguration)
    Get
      Dim thislist As New SortedList(Of Integer, GroupsTypeConfiguration)
      Dim XML As String = Config.Configuration(Of Config.Global.Ecommerce.XMLFeed).O.GroupsType
      If XML.Length > 0 Then
        Dim xmldoc As XmlDocument = New XmlDocument
        xmldoc.XmlResolver = Nothing
        xmldoc.InnerXml = XML
        Dim NodeList As XmlNodeList = xmldoc.GetElementsByTagName("GroupsTypeConfiguration")
        ' Each GroupsTypeConfiguration element found anywhere in the document becomes one item,
        ' whatever element holds it.
        For Each node As XmlElement In NodeList
          Dim item As New GroupsTypeConfiguration
          Dim thistype As Type = item.GetType
          Dim fields() As PropertyInfo = thistype.GetProperties
          Dim field As PropertyInfo
          For Each field In fields
            If field.Name.ToString <> "XML" Then
              Try
                Dim oType As Type = field.PropertyType
                ' The ?. turns a missing attribute into Nothing; Enum.Parse and ChangeType then
                ' throw, and the property keeps its default.
                Dim xmlvalue As String = node.Attributes(field.Name.ToString)?.Value
                Dim o As Object = Nothing
                If oType.IsEnum Then
                  o = [Enum].Parse(oType, xmlvalue)
                Else
                  o = Convert.ChangeType(xmlvalue, oType)
                End If
                field.SetValue(item, o, Nothing)
              Catch ex As Exception
              End Try
            End If
          Next
          ' Add throws on a repeated key, so two elements with no ID, both left at -1, stop the
          ' whole read.
          thislist.Add(item.ID, item)
        Next
      End If
      Return thislist
    End Get
    Set(ByVal value As SortedList(Of Integer, GroupsTypeConfiguration))
      Dim xmldoc As XmlDocument = New XmlDocument
      ' Only the declaration text names this encoding; the result is stored as a .NET string.
      Dim xmldec As XmlDeclaration = xmldoc.CreateXmlDeclaration("1.0", "WINDOWS-1250", Nothing)
      xmldoc.AppendChild(xmldec)
      Dim nodeconfigs As XmlElement = xmldoc.CreateElement("GroupsTypeConfigurations")
      Dim docnode As XmlDocumentFragment
      For Each item In value.Values
        docnode = xmldoc.CreateDocumentFragment
        ' The fragment parses an item's element string into this document so it can become a child
        ' of the root.
        docnode.InnerXml = item.XML
        nodeconfigs.AppendChild(docnode)
      Next
      xmldoc.AppendChild(nodeconfigs)
      Config.Configuration(Of Config.Global.Ecommerce.XMLFeed).O.GroupsType = xmldoc.InnerXml
    End Set
  End Property
End Class
End Namespace
