' Holds the settings of one e-shop (identity, address, version, assigned branch and FTP upload
' details) as attributed properties for a property editor, and turns them into and out of one XML
' element whose attributes mirror the public properties found by reflection.
' EshopConfigurations.List reads the stored XML string from the global XMLFeed configuration,
' builds one EshopConfiguration per EshopConfiguration element and keys them by ID. Its setter
' wraps each item's XML in an EshopConfigurations root and writes the whole string back. Because
' both directions walk properties by reflection, a new public property is saved and loaded with no
' further code if its text form converts back.
Imports System.ComponentModel
Imports System.Xml

Imports Ixleza.ERP.Config
Imports Ixleza.ERP.Config.Global

Namespace Ecommerce.XMLFeed

    ''' <summary>
    ''' Konfigurace pro konkrétní e-shop
    ''' </summary>
    Public Class EshopConfiguration : Inherits ConfigurationBase

        ''' <summary>
        ''' Backing field for WebBranch; starts at -1, the same default as ID.
        ''' </summary>
        Private iWebBranch As Integer = -1


        ''' <summary>
        ''' ReadOnly only affects the editor; the XML setter and List still assign ID through
        ''' reflection, and List uses it as the dictionary key.
        ''' </summary>
        <[ReadOnly](True)>
        <DisplayName("ID")>
        <Category("Ostatní")>
        <Description("")> Public Property ID As Integer = -1

        <[ReadOnly](False)>
        <DisplayName("Popis")>
        <Category("Ostatní")>
        <Description("")> Public Property Description As String = ""

        <DisplayName("URL e-shopu")>
        <Category("Ostatní")>
        <Description("")> Public Property EshopURL As String = ""


        <DisplayName("Zabezpečené připojení (https)")>
        <Category("Ostatní")>
        <Description("")> Public Property SecuredConnection As Boolean = False

        <DisplayName("Verze e-shopu")>
        <Category("Ostatní")>
        <Description("")> Public Property EshopVersion As Version = Version._NA


        ''' <summary>
        ''' Středisko přiřazené k eshopu (objednávky a zálohy)
        ''' </summary>
        <DisplayName("Středisko pro eshop")>
        <Category("Ostatní")>
        <Description("")> <CustomEditor(CustomEditors.BranchSelectorEditor)>
        <CustomConverter(CustomConverters.BranchSelectorConverter)> Public Property WebBranch As Integer
            Get
                Return Me.iWebBranch
            End Get
            Set(ByVal value As Integer)
                Me.iWebBranch = value
            End Set
        End Property


        <DisplayName("Server")>
        <Category("FTP")>
        <Description("")> Public Property FTPServer As String = ""

        ''' <summary>
        ''' Defaults to 21, the standard FTP control port.
        ''' </summary>
        <DisplayName("Port")>
        <Category("FTP")>
        <Description("")> Public Property FTPPort As Integer = 21

        <DisplayName("Přihlašovací jméno")>
        <Category("FTP")>
        <Description("")> Public Property FTPLogin As String = ""

        <DisplayName("Heslo")>
        <Category("FTP")>
        <Description("")> Public Property FTPPassword As String = ""

        <DisplayName("Vzdálená složka")>
        <Category("FTP")>
        <Description("")> Public Property FTPRemoteDir As String = ""


        <DisplayName("Pasivní režim")>
        <Category("FTP")>
        <Description("")> Public Property FTPPassive As Boolean = False

        <DisplayName("SSL Režim")>
        <Category("FTP")>
        <Description("")> Public Property FTPSSL As Boolean = False




#Region "XML"

        ''' <summary>
        ''' Konverze na XML
        ''' </summary>
        <Browsable(False)>
        Public Property XML As String
            Get
                ' Produces a single element such as <EshopConfiguration ID="3" Description="..."
                ' FTPPort="21" .../> with one attribute per public property, including public ones
                ' inherited from ConfigurationBase.
                Dim x As New XmlDocument
                Dim a As XmlAttribute
                Dim p As String = ""

                Dim n As XmlElement = x.CreateElement("EshopConfiguration")

                Dim tEshop As Type = Me.GetType
                For Each pi As Reflection.PropertyInfo In tEshop.GetProperties
                    ' Skipping XML itself keeps the getter from calling itself without end.
                    If pi.Name.ToString <> "XML" Then
                        p = pi.Name.ToString
                        a = x.CreateAttribute(p)
                        ' CStr gives the text form that the readers later convert back, e.g. True
                        ' becomes "True" and Convert.ChangeType turns it back into a Boolean.
                        a.Value = CStr(pi.GetValue(Me, Nothing))
                        n.Attributes.Append(a)
                    End If
                Next

                x.AppendChild(n)
                Return x.InnerXml
            End Get
            Set(ByVal value As String)
                ' An empty string leaves every property at its current value.
                If value.Length > 0 Then
                    Dim x As New XmlDocument
                    x.InnerXml = value

                    Dim tEshop As Type = Me.GetType
                    For Each pi As Reflection.PropertyInfo In tEshop.GetProperties
                        If pi.Name.ToString <> "XML" Then
                            Try
                                Dim pType As Type = pi.PropertyType
                                ' A missing attribute yields Nothing here and .Value throws; the
                                ' empty Catch then leaves that property unchanged, as it does for
                                ' a value that fails to convert.
                                Dim pv As String = x.SelectSingleNode("EshopConfiguration").Attributes.ItemOf(pi.Name.ToString).Value
                                Dim po As Object = Nothing

                                If pType.IsEnum Then
                                    ' Enum.Parse accepts either a member name or its numeric value
                                    ' as text.
                                    po = [Enum].Parse(pType, pv)
                                Else
                                    po = Convert.ChangeType(pv, pType)
                                End If

                                pi.SetValue(Me, po, Nothing)
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                End If
            End Set
        End Property

#End Region
        Public Overrides Function ToString() As String
            ' For example, ID 3, Description "Main" and an empty EshopURL give "3: Main ()".
            Return ID & ": " & Description & " (" & EshopURL & ")"
        End Function
    End Class

    ''' <summary>
    ''' Kolekce konfiguračních tříd
    ''' </summary>
    Public Class EshopConfigurations


        ''' <summary>
        ''' The list is rebuilt from storage on every read, so edits to returned items are stored
        ''' only when a list is assigned back.
        ''' </summary>
        Public Shared Property List As SortedList(Of Integer, EshopConfiguration)
            Get
                Dim l As New SortedList(Of Integer, EshopConfiguration)

                Dim xmlEshops As String = Configuration(Of Ixleza.ERP.Config.Global.Ecommerce.XMLFeed).O.Eshop
                ' Nothing stored yet gives an empty list.
                If xmlEshops.Length > 0 Then
                    Dim x As New XmlDocument
                    x.InnerXml = xmlEshops
                    Dim adapterList As XmlNodeList = x.GetElementsByTagName("EshopConfiguration")

                    For Each node As XmlElement In adapterList
                        Dim item As New EshopConfiguration
                        Dim tEshop As Type = item.GetType
                        For Each pi As Reflection.PropertyInfo In tEshop.GetProperties
                            If pi.Name.ToString <> "XML" Then
                                Try
                                    Dim pType As Type = pi.PropertyType
                                    ' Checking the attribute first lets elements saved before a
                                    ' property existed load with that property's default value.
                                    If node.Attributes.ItemOf(pi.Name.ToString) IsNot Nothing Then
                                        Dim pv As String = node.Attributes.ItemOf(pi.Name.ToString).Value
                                        Dim po As Object = Nothing

                                        If pType.IsEnum Then
                                            po = [Enum].Parse(pType, pv)
                                        Else
                                            po = Convert.ChangeType(pv, pType)
                                        End If

                                        pi.SetValue(item, po, Nothing)
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        Next
                        ' Items are sorted by ascending ID; a second element with an ID already
                        ' present makes SortedList.Add throw an ArgumentException.
                        l.Add(item.ID, item)

                    Next
                End If

                Return l
            End Get
            Set(ByVal value As SortedList(Of Integer, EshopConfiguration))
                Dim x As New XmlDocument
                ' The declaration is part of InnerXml, so the stored string carries its
                ' WINDOWS-1250 encoding label.
                Dim r As XmlDeclaration = x.CreateXmlDeclaration("1.0", "WINDOWS-1250", Nothing)
                x.AppendChild(r)
                Dim n As XmlElement = x.CreateElement("EshopConfigurations")
                For Each item As EshopConfiguration In value.Values
                    ' A fragment parses the item's XML string inside this document, so its element
                    ' can be appended under the root.
                    Dim rn As XmlDocumentFragment = x.CreateDocumentFragment
                    rn.InnerXml = item.XML
                    n.AppendChild(rn)
                Next

                x.AppendChild(n)

                ' The whole stored string is replaced, so configurations missing from the assigned
                ' list are dropped from storage.
                Configuration(Of Ixleza.ERP.Config.Global.Ecommerce.XMLFeed).O.Eshop = x.InnerXml
            End Set
        End Property
    End Class
End Namespace
