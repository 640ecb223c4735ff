' Saves all public properties of the runtime configuration type as attributes of one
' "Configuration" XML element, and reads them back from such a string. The XML getter builds the
' document by reflection, and the setter parses it and converts each attribute back to its
' property's type. Both skip the XML property itself. Integer and string lists are stored as
' "|"-joined text. The constructor clears the read-only attribute flag on every property through
' SetReadOnlyProperty from ConfigurationBase.
Option Explicit On
Imports Ixleza.ElvaLia

Namespace Config

    ''' <summary>
    ''' Konfigurace pro nastavení slovníku Tecdoc
    ''' </summary>
    Public MustInherit Class TaskInfoConfiguration : Inherits ConfigurationBase

        ''' <summary>
        ''' Nastaví všechny vlastnosti této třídy na pouze pro čtení
        ''' </summary>
        ''' <remarks>Využití hlavně pro definování aktivní vlastnosti</remarks>
        Friend Sub SetAllPropertiesReadOnly(ByVal [ReadOnly] As Boolean)
            ' Me.GetType gives the most derived class, so properties declared in subclasses and
            ' inherited ones such as EditMode are all included.
            Dim t As Type = Me.GetType
            Dim PropertyArray As Reflection.PropertyInfo() = t.GetProperties()

            For Each P As Reflection.PropertyInfo In PropertyArray
                ' XML is excluded so that only real settings have their grid editability changed.
                If P.Name.ToString <> "XML" Then
                    SetReadOnlyProperty(P.Name, [ReadOnly])
                End If
            Next
        End Sub

        ''' <summary>
        ''' Uloží všechna nastavení vlastností že odkládáme jako textové XML a nebo XML načítame
        ''' </summary>
        ''' <remarks>Při ukládání se postupuje přes všechny vlastnosti objektu a zapsou se jako atributy XML položky,
        ''' proto mějte na paměti, neostávestné pole proměnných, zejména datové typy v rámci JSON serializace mohou vznikat potíže</remarks>
        <System.ComponentModel.Browsable(False)> _
        Public Property XML As String
            Get
                Dim xd As New Xml.XmlDocument
                Dim xa As Xml.XmlAttribute
                Dim _Name As String = ""
                Dim decl As Xml.XmlDeclaration

                ' The WINDOWS-1250 declaration is only text inside the returned string, because
                ' InnerXml returns a String and does no encoding here.
                decl = xd.CreateXmlDeclaration("1.0", "WINDOWS-1250", Nothing)
                xd.AppendChild(decl)

                Dim xe As Xml.XmlElement = xd.CreateElement("Configuration")

                Dim t As Type = Me.GetType
                Dim PropertyArray As Reflection.PropertyInfo() = t.GetProperties()
                For Each p As Reflection.PropertyInfo In PropertyArray
                    ' Each item is followed by a separator, so a list {3, 7} is written as "3|7|"
                    ' and an empty list as "".
                    If p.PropertyType Is GetType(List(Of Integer)) Then
                        Dim Names As String = ""
                        For Each itm As Integer In CType(p.GetValue(Me, Nothing), List(Of Integer))
                            Names &= itm & "|"
                        Next
                        _Name = p.Name.ToString
                        xa = xd.CreateAttribute(_Name)
                        xa.Value = Names
                        xe.Attributes.Append(xa)
                    ElseIf p.PropertyType Is GetType(List(Of String)) Then
                        Dim Names As String = ""
                        For Each itm As String In CType(p.GetValue(Me, Nothing), List(Of String))
                            Names &= itm & "|"
                        Next
                        _Name = p.Name.ToString
                        xa = xd.CreateAttribute(_Name)
                        xa.Value = Names
                        xe.Attributes.Append(xa)
                    Else
                        If p.Name.ToString <> "XML" Then
                            _Name = p.Name.ToString
                            xa = xd.CreateAttribute(_Name)
                            ' The value goes into the attribute through an implicit conversion to
                            ' String, so a Boolean is stored as "True" or "False". This is what
                            ' the enum branch of the setter expects.
                            xa.Value = p.GetValue(Me, Nothing)
                            xe.Attributes.Append(xa)
                        End If
                    End If
                Next
                xd.AppendChild(xe)
                ' The result holds the declaration followed by the Configuration element, with no
                ' other nodes.
                Return xd.InnerXml
            End Get
            Set(ByVal value As String)
                ' An empty string leaves every property unchanged.
                If value.Length > 0 Then
                    Dim xd As New Xml.XmlDocument
                    xd.InnerXml = value

                    Dim t As Type = Me.GetType
                    Dim PropertyArray As Reflection.PropertyInfo() = t.GetProperties()
                    For Each prop As Reflection.PropertyInfo In PropertyArray
                        ' Skipping XML prevents the setter from calling itself, and properties
                        ' without a setter are written by the getter but never restored.
                        If prop.Name.ToString <> "XML" And prop.CanWrite = True Then
                            Try
                                Dim TypeP As Type = prop.PropertyType 'take proper type to cast
                                Dim propValue As String = "" 'value of readed property from XML
                                ' A missing attribute becomes "", which yields an empty list for
                                ' list properties and usually a failed conversion for other types.
                                If Not xd.SelectSingleNode("Configuration").Attributes(prop.Name.ToString) Is Nothing Then
                                    propValue = xd.SelectSingleNode("Configuration").Attributes(prop.Name.ToString).Value
                                End If
                                Dim Nval As Object = Nothing
                                If TypeP Is GetType(Collections.Generic.List(Of Integer)) Then
                                    Dim IntField As New List(Of Integer)
                                    ' Empty pieces, such as one after the trailing separator
                                    ' written by the getter, are skipped, so "3|7|" restores {3,
                                    ' 7}.
                                    For Each itm As String In NxSplit(propValue, "|")
                                        If itm.Length > 0 Then
                                            IntField.Add(CInt(itm))
                                        End If
                                    Next
                                    prop.SetValue(Me, IntField, Nothing)
                                ElseIf TypeP Is GetType(Collections.Generic.List(Of String)) Then
                                    Dim StrField As New List(Of String)
                                    For Each itm As String In NxSplit(propValue, "|")
                                        If itm.Length > 0 Then
                                            StrField.Add(itm)
                                        End If
                                    Next
                                    prop.SetValue(Me, StrField, Nothing)
                                Else
                                    If TypeP.IsEnum Then
                                        ' "True" and "False" are first mapped to 1 and 0. Any
                                        ' other text is parsed as an enum name or number, so
                                        ' "True" selects the member whose value is 1.
                                        Nval = System.Enum.Parse(TypeP, If(propValue = "True", 1, If(propValue = "False", 0, propValue)))
                                    Else
                                        ' ChangeType works from the string form, so types without
                                        ' a string conversion end in the catch below.
                                        Nval = Convert.ChangeType(propValue, TypeP)
                                    End If
                                    prop.SetValue(Me, Nval, Nothing)
                                End If
                            Catch
                            End Try
                        End If
                    Next
                End If
            End Set
        End Property

        ''' <summary>
        ''' Every property starts editable, because each one has its ReadOnly flag set to False as
        ''' the object is created.
        ''' </summary>
        Public Sub New()
            SetAllPropertiesReadOnly(False)
        End Sub
    End Class

End Namespace
