' Holds a search toolbox's saved settings and round-trips them through an XML string: the default
' search option, the default date range, and the active and inactive text and date column names.
' Reading XML builds a fresh document from the current values on each call. Assigning XML parses a
' document, overwrites each default whose attribute is present and replaces all four column lists.
' Column names are stored as attribute names, encoded so that characters not valid in XML names
' survive, with value 1 for active and 0 for inactive.
Imports System.Xml
Imports System.ComponentModel

Public Class IFormMainBarSearchConfiguration

    ''' <summary>
    ''' These defaults stay in effect when a configuration string lacks the matching attribute or
    ''' XML is never assigned.
    ''' </summary>
    Public Property DefaultSearchOptions() As SearchOptions = SearchOptions.StartWith
    Public Property ActiveTextSearchColumns() As New List(Of String)
    Public Property ActiveDateSearchColumns() As New List(Of String)
    Public Property InActiveTextSearchColumns() As New List(Of String)
    Public Property InActiveDateSearchColumns() As New List(Of String)
    Public Property DefaultDateRangePeriod() As Enums.StartDateRanges = Enums.StartDateRanges._notset

    Public Property IsValid() As Boolean = False

    <Browsable(False)>
    Public Property XML() As String
        Get
            Dim Document As New XmlDocument()
            Dim attr As XmlAttribute
            Dim XMLString As String = ""

            ' Declares the WINDOWS-1250 encoding, and InnerXml includes this declaration in the
            ' returned string.
            Dim xmlDeclaration As XmlDeclaration = Document.CreateXmlDeclaration("1.0", "WINDOWS-1250", Nothing)
            Document.AppendChild(xmlDeclaration)

            '//Configuration////////////////////////////////////////////////
            Dim XMLConfiguration As XmlElement = Document.CreateElement("Configuration")
            '//Atributy/Values///////////////

            'DefaultOptions///////////////////////////
            attr = Document.CreateAttribute("DefaultSearchOptions")
            ' The enum is written as its numeric value through implicit conversion and is read
            ' back the same way in the setter.
            attr.Value = DefaultSearchOptions
            XMLConfiguration.Attributes.Append(attr)

            'DefaultDatePeriod/////////////////////
            attr = Document.CreateAttribute("DefaultDateRangePeriod")
            attr.Value = DefaultDateRangePeriod
            XMLConfiguration.Attributes.Append(attr)

            Document.AppendChild(XMLConfiguration)

            '//TextSearchColumns/////////////////////////////////////////////////////////////////////////
            Dim XMLTextSearchColumns As XmlElement = Document.CreateElement("TextSearchColumns")
            XMLConfiguration.AppendChild(XMLTextSearchColumns)

            '//Activated///////////////////////////////////////
            For Each SearchColumn In ActiveTextSearchColumns
                ' EncodeLocalName escapes characters that are not valid in a name, so a column
                ' named Doc No is written as Doc_x0020_No.
                attr = Document.CreateAttribute(XmlConvert.EncodeLocalName(SearchColumn))
                attr.Value = 1
                XMLTextSearchColumns.Attributes.Append(attr)
            Next

            '//Deactivated////////////////////////////////////
            For Each SearchColumn In InActiveTextSearchColumns
                ' Inactive entries are appended after active ones; if a name is in both lists,
                ' Append replaces the earlier attribute, so the 0 value is the one written.
                attr = Document.CreateAttribute(XmlConvert.EncodeLocalName(SearchColumn))
                attr.Value = 0
                XMLTextSearchColumns.Attributes.Append(attr)
            Next


            '//DateSearchColumns/////////////////////////////////////////////////////////////////////////
            Dim XMLDateSearchColumns As XmlElement = Document.CreateElement("DateSearchColumns")
            XMLConfiguration.AppendChild(XMLDateSearchColumns)

            '//Activated///////////////////////////////////////
            For Each SearchColumn In ActiveDateSearchColumns
                attr = Document.CreateAttribute(XmlConvert.EncodeLocalName(SearchColumn))
                attr.Value = 1
                XMLDateSearchColumns.Attributes.Append(attr)
            Next

            '//Deactivated////////////////////////////////////
            For Each SearchColumn In InActiveDateSearchColumns
                attr = Document.CreateAttribute(XmlConvert.EncodeLocalName(SearchColumn))
                attr.Value = 0
                XMLDateSearchColumns.Attributes.Append(attr)
            Next


            Return Document.InnerXml
        End Get
        Set(ByVal value As String)
            ' An empty string leaves every current value untouched, including the column lists.
            If value.Length > 0 Then

                Dim ConfigDocument As New XmlDocument()
                ' Malformed XML makes this assignment throw an XmlException before any value
                ' changes.
                ConfigDocument.InnerXml = value

                '//Configuration///////////////////////////////////////////////////////
                Dim Attributes As XmlAttribute

                '//DefaultOptions///////////////
                Attributes = ConfigDocument.SelectSingleNode("Configuration").Attributes("DefaultSearchOptions")
                If Attributes IsNot Nothing Then DefaultSearchOptions = Attributes.Value

                Attributes = ConfigDocument.SelectSingleNode("Configuration").Attributes("DefaultDateRangePeriod")
                If Attributes IsNot Nothing Then DefaultDateRangePeriod = Attributes.Value

                ' The lists are emptied only after the defaults are read, and a missing column
                ' element leaves its two lists empty.
                ActiveTextSearchColumns.Clear()
                ActiveDateSearchColumns.Clear()
                InActiveTextSearchColumns.Clear()
                InActiveDateSearchColumns.Clear()

                '//TextSearchColumns//////////////////////////////////////////////////////////////////////////
                Dim ColumnsElement As XmlElement = ConfigDocument.SelectSingleNode("Configuration").SelectSingleNode("TextSearchColumns")
                If ColumnsElement IsNot Nothing Then
                    '//Active/Inactive/////////////////////////////////////////////
                    For Each ColumnAttribute As XmlAttribute In ColumnsElement.Attributes
                        ' The attribute text is compared as a number with 1; any other numeric
                        ' value, such as 0, marks the column inactive.
                        If ColumnAttribute.Value = 1 Then
                            ' DecodeName reverses the getter's encoding, turning Doc_x0020_No back
                            ' into Doc No.
                            ActiveTextSearchColumns.Add(XmlConvert.DecodeName(ColumnAttribute.Name))
                        Else
                            InActiveTextSearchColumns.Add(XmlConvert.DecodeName(ColumnAttribute.Name))
                        End If
                    Next
                End If

                '//DateSearchColumns//////////////////////////////////////////////////////////////////////////
                ColumnsElement = ConfigDocument.SelectSingleNode("Configuration").SelectSingleNode("DateSearchColumns")
                If ColumnsElement IsNot Nothing Then
                    '//Active/Inactive///////////////////////////////////////
                    For Each ColumnAttribute As XmlAttribute In ColumnsElement.Attributes
                        If ColumnAttribute.Value = 1 Then
                            ActiveDateSearchColumns.Add(XmlConvert.DecodeName(ColumnAttribute.Name))
                        Else
                            InActiveDateSearchColumns.Add(XmlConvert.DecodeName(ColumnAttribute.Name))
                        End If
                    Next
                End If
            End If
        End Set
    End Property
End Class
