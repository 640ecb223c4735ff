' Holds supplier EDI settings: profiles with API credentials, free-form parameters, a transport
' filter and a default stock position, and centres that group profiles in a SortedList by integer
' key. EDIConfig is the base for configuration classes that persist themselves as one XML element,
' writing each public property as an attribute and reading attributes back by reflection. Its
' constructor clears the ReadOnly flag on every property descriptor, and SetAllPropertiesReadOnly
' can set it again.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Xml
Imports Ixleza.ERP.Config

Namespace Partners.Suppliers.EDI.Config
Public Class EDIProfileClass

    Public Property Key As Integer = -1
    Public Property ProfileName As String = ""
    Public Property APICredentials As APICredentialsClass = Nothing
    ''' <summary>
    ''' ParamList and APICredentials start as Nothing, so readers must check them before use.
    ''' </summary>
    Public Property ParamList As Generic.Dictionary(Of String, String) = Nothing
    Public Property TransportFilter As String = ""
    Public Property DefaultStockPosition As Integer = -1

End Class

Public Class EDICentreClass

    Public Property CentreID As Integer
    Public Property CentreName As String
    Public Property CentreMode As E_CentreMode = E_CentreMode.DEFAULT_SET
    ''' <summary>
    ''' Not initialised here, so it is Nothing until assigned; the SortedList keeps profiles in
    ''' ascending key order.
    ''' </summary>
    Public Property SettingProfiles As SortedList(Of Integer, EDIProfileClass)

End Class

Public Class APICredentialsClass

    Public Property Username As String = ""
    Public Property Password As String = ""
    Public Property APIURL As String = ""
End Class

Public Class CommonSettingClass
    Inherits ConfigurationBase

    <System.ComponentModel.DisplayName("Test")>
    <System.ComponentModel.Description("Testovací proměnná")>
    Public Property Test As String = ""

End Class

Public MustInherit Class EDIConfig
    Inherits ConfigurationBase

    Friend Sub New()
        ' Every property starts editable; SetAllPropertiesReadOnly(True) can lock them later.
        SetAllPropertiesReadOnly(False)
    End Sub

    ''' <summary>
    ''' Nastavuje všechny property leného kolekce jako Read-OnLy
    ''' </summary>
    Friend Sub SetAllPropertiesReadOnly([ReadOnly] As Boolean)
        ' Walks the runtime type's public properties, so properties of derived classes are
        ' included; a property named XML is skipped.
        Dim Typ As Type = Me.GetType

        'Specifikace pro property kolekce
        Dim PropertyInfos() As PropertyInfo = Typ.GetProperties
        For Each propertyInfo As PropertyInfo In PropertyInfos
            If propertyInfo.Name.ToString <> "XML" Then SetReadOnlyProperty(propertyInfo.Name, [ReadOnly])
        Next
    End Sub

    Friend Sub SetReadOnlyProperty(propertyName As String, [readOnly] As Boolean)

        ' Attribute objects come from TypeDescriptor's cache, so the changed flag is seen by later
        ' lookups of this property; an unknown name gives Nothing and the next line throws.
        Dim descriptor As PropertyDescriptor = System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)(propertyName)
        Dim attr As ReadOnlyAttribute = descriptor.Attributes(GetType(ReadOnlyAttribute))
        ' ReadOnlyAttribute has no setter, so its private isReadOnly field is written through
        ' reflection.
        Dim fld As System.Reflection.FieldInfo = attr.GetType().[GetField]("isReadOnly", BindingFlags.NonPublic Or BindingFlags.Instance)
        fld.SetValue(attr, [readOnly])

    End Sub

    ''' <summary>
    ''' Načte a zapíše XML profil do konfigurace.
    ''' </summary>
    ''' <param name="Section">Pro konfiguraci není využito, pouze u skupin konfigurací.</param>
    ''' <returns>XML konfiguraci jako string</returns>
    <System.ComponentModel.Browsable(False)>
    Friend Overloads Property XML(Optional Section As E_ConfigSection = E_ConfigSection._NA) As String
        'https://stackoverflow.com/questions/5413160/convert-custom-class-to-xml-using-reflection

        Get

            ' Produces the declaration followed by one Configuration element, e.g. a property Test
            ' = "x" becomes the attribute Test="x".
            Dim xmlDocument As New XmlDocument()
            Dim attribute As XmlAttribute
            Dim currentProperty As String = ""

            Dim xmlDeclaration As XmlDeclaration = xmlDocument.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
            xmlDocument.AppendChild(xmlDeclaration)

            Dim Configuration As XmlElement = xmlDocument.CreateElement("Configuration")

            Dim Typ As Type = Me.GetType

            'Specifikace pro property kolekce
            Dim PropertyInfos() As PropertyInfo = Typ.GetProperties
            For Each propertyInfo As PropertyInfo In PropertyInfos
                If propertyInfo.Name.ToString <> "XML" Then
                    currentProperty = propertyInfo.Name.ToString
                    attribute = xmlDocument.CreateAttribute(currentProperty)
                    ' Each value is converted to a string on assignment, and the root is appended
                    ' only after all attributes are set.
                    attribute.Value = propertyInfo.GetValue(Me, Nothing)
                    Configuration.Attributes.Append(attribute)
                End If
            Next
            xmlDocument.AppendChild(Configuration)

            Return xmlDocument.InnerXml

        End Get
        Set(value As String)
            ' An empty string leaves every property unchanged, while Nothing would throw on
            ' Length.
            If value.Length > 0 Then
                Dim xmlDocument = New XmlDocument()
                ' Without a resolver, external DTDs and entities named in the input are not
                ' fetched.
                xmlDocument.XmlResolver = Nothing
                xmlDocument.InnerXml = value

                Dim Typ As Type = Me.GetType

                'Specifikace pro property kolekce
                Dim PropertyInfos() As PropertyInfo = Typ.GetProperties
                For Each propertyInfo As PropertyInfo In PropertyInfos
                    If propertyInfo.Name.ToString <> "XML" Then
                        ' A failure on one property, such as an unconvertible value, is swallowed
                        ' so the remaining properties are still read.
                        Try
                            Dim itemType = propertyInfo.PropertyType
                            ' Only attributes present on Configuration are applied; other
                            ' properties keep their current values.
                            If xmlDocument.SelectSingleNode("Configuration").Attributes(propertyInfo.Name.ToString) IsNot Nothing Then
                                Dim originalValue = xmlDocument.SelectSingleNode("Configuration").Attributes(propertyInfo.Name.ToString).Value
                                Dim newValue = Nothing
                                If itemType.IsEnum Then
                                    ' Enums accept "True" and "False" as 1 and 0, otherwise a
                                    ' member name or number, e.g. "False" selects the member with
                                    ' value 0.
                                    newValue = System.Enum.Parse(itemType, If(originalValue = "True", 1, If(originalValue = "False", 0, originalValue)))
                                Else
                                    newValue = Convert.ChangeType(originalValue, itemType)
                                End If
                                If newValue IsNot Nothing Then propertyInfo.SetValue(Me, newValue, Nothing)
                            End If
                        Catch ex As Exception

                        End Try

                    End If

                Next
            End If

        End Set
    End Property

End Class
End Namespace
