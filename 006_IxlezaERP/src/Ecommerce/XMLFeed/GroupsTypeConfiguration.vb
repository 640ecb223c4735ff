' Holds one numbered record that picks an XmlFeedGroups value for each of several product feed
' targets, and turns itself into a single GroupsTypeConfiguration XML element and back through
' reflection. The XML getter writes each public property that GetProperties reports, inherited
' ones included and XML excepted, as an attribute. The setter reads those attributes back by
' property name. GroupsTypeConfigurations joins these element strings into its stored list and
' rebuilds records from them.
Imports System.Xml
Imports System.Reflection

Namespace Ecommerce.XMLFeed
Public Class GroupsTypeConfiguration
  Inherits Config.ConfigurationBase

  ''' <summary>
  ''' Starts at -1 and is kept out of the property grid; GroupsTypeConfigurations uses it as the
  ''' list key, so two records with the same ID cannot both be loaded.
  ''' </summary>
  <System.ComponentModel.ReadOnly(True)> _
  <System.ComponentModel.Browsable(False)> _
  <System.ComponentModel.DisplayName("ID")> _
  <System.ComponentModel.Category("")> _
  <System.ComponentModel.Description("")> _
  Public Property ID As Integer = -1

  ''' <summary>
  ''' Every feed property starts at Skupina1, and a value stays at that default when its attribute
  ''' is missing or unreadable on load.
  ''' </summary>
  <System.ComponentModel.DisplayName("Zbozi.cz")> _
  <System.ComponentModel.Category("")> _
  <System.ComponentModel.Description("")> _
  Public Property Zbozi As XmlFeedGroups = XmlFeedGroups.Skupina1

  <System.ComponentModel.DisplayName("Heureka.cz")> _
  <System.ComponentModel.Category("")> _
  <System.ComponentModel.Description("")> _
  Public Property HeurekaCZ As XmlFeedGroups = XmlFeedGroups.Skupina1

  <System.ComponentModel.DisplayName("Heureka.sk")> _
  <System.ComponentModel.Category("")> _
  <System.ComponentModel.Description("")> _
  Public Property HeurekaSK As XmlFeedGroups = XmlFeedGroups.Skupina1

  <System.ComponentModel.DisplayName("Najnakup.sk")> _
  <System.ComponentModel.Category("")> _
  <System.ComponentModel.Description("")> _
  Public Property NajNakupSK As XmlFeedGroups = XmlFeedGroups.Skupina1

  <System.ComponentModel.DisplayName("Laximo")> _
  <System.ComponentModel.Category("")> _
  <System.ComponentModel.Description("")> _
  Public Property Laximo As XmlFeedGroups = XmlFeedGroups.Skupina1

  <System.ComponentModel.DisplayName("Google")> _
  <System.ComponentModel.Category("")> _
  <System.ComponentModel.Description("")> _
  Public Property Google As XmlFeedGroups = XmlFeedGroups.Skupina1

  <System.ComponentModel.DisplayName("Facebook")> _
  <System.ComponentModel.Category("")> _
  <System.ComponentModel.Description("")> _
  Public Property Facebook As XmlFeedGroups = XmlFeedGroups.Skupina1

  <System.ComponentModel.DisplayName("Ceneo.pl")> _
  <System.ComponentModel.Category("")> _
  <System.ComponentModel.Description("")> _
  Public Property CeneoPL As XmlFeedGroups = XmlFeedGroups.Skupina1

  <System.ComponentModel.DisplayName("Google Merchant")> _
  <System.ComponentModel.Category("")> _
  <System.ComponentModel.Description("")> _
  Public Property GoogleMerchant As XmlFeedGroups = XmlFeedGroups.Skupina1

  <System.ComponentModel.DisplayName("Baselinker magazyn")> _
  <System.ComponentModel.Category("")> _
  <System.ComponentModel.Description("")> _
  Public Property BaseLinkerMagazyn As XmlFeedGroups = XmlFeedGroups.Skupina1

  ''' <summary>
  ''' The name "XML" is matched as a literal string in both directions and in
  ''' GroupsTypeConfigurations, so renaming this property would make the loops read it as data.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> _
  Public Property XML() As String
    Get
      Dim xmldoc As XmlDocument = New XmlDocument
      Dim mainnode As XmlElement = xmldoc.CreateElement("GroupsTypeConfiguration")

      Dim thistype As Type = Me.GetType

      Dim fields() As PropertyInfo = thistype.GetProperties
      Dim field As PropertyInfo
      Dim nodename As String = ""
      Dim atr As XmlAttribute
      For Each field In fields
        ' Skipping this property keeps the getter from calling itself through GetValue without
        ' end.
        If field.Name.ToString <> "XML" Then
          nodename = field.Name.ToString
          atr = xmldoc.CreateAttribute(nodename)
          ' Enum.Parse on load accepts either an enum name or a numeric string, so whatever text
          ' CStr writes here can be read back.
          atr.Value = CStr(field.GetValue(Me, Nothing))
          mainnode.Attributes.Append(atr)
        End If
      Next
      xmldoc.AppendChild(mainnode)
      Return xmldoc.InnerXml
    End Get
    Set(ByVal value As String)
      ' An empty string leaves every property at its current value.
      If value.Length > 0 Then
        Dim xmldoc As XmlDocument = New XmlDocument
        ' With no resolver, DTD or external references in the string are not fetched while it is
        ' parsed.
        xmldoc.XmlResolver = Nothing
        xmldoc.InnerXml = value
        Dim thistype As Type = Me.GetType
        Dim fields() As PropertyInfo = thistype.GetProperties
        Dim field As PropertyInfo
        For Each field In fields
          If field.Name.ToString <> "XML" Then
            Try
              Dim oType As Type = field.PropertyType
              ' A missing attribute makes Attributes(...) return Nothing, so .Value throws and the
              ' Catch below leaves that property unchanged.
              Dim xmlvalue As String = xmldoc.SelectSingleNode("GroupsTypeConfiguration").Attributes(field.Name.ToString).Value
              Dim o As Object = Nothing
              If oType.IsEnum Then
                ' For example, "Skupina1" becomes XmlFeedGroups.Skupina1, while ID text "12" goes
                ' through ChangeType to the Integer 12.
                o = [Enum].Parse(oType, xmlvalue)
              Else
                o = Convert.ChangeType(xmlvalue, oType)
              End If
              ' Any failure is swallowed per property, so one bad attribute never stops the
              ' remaining ones from loading.
              field.SetValue(Me, o, Nothing)
            Catch ex As Exception
            End Try
          End If
        Next
      End If
    End Set
  End Property
End Class
End Namespace
