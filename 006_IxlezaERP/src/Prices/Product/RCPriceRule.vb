' Holds a named price rule (mode, percent) with a list of rule items, and converts that list to
' and from one XML text. The first constructor stores the scalar values and fills Rules by parsing
' the XML. XMLRules rebuilds the same Configuration/RuleItems/RuleItem shape from the current
' Rules, so text it produces can be passed back into the constructor. Each RuleItem carries
' RuleID, RuleIndex, PriceType and PriceCharge attributes, plus a DisallowSuppliers child that
' lists supplier IDs.
Imports System.Xml

Namespace Prices.Product
    Public Class RCPriceRule
        Dim iName As String = ""
        ''' <summary>
        ''' Filled only by the XML constructor; callers may change it afterwards, and XMLRules reads
        ''' whatever it holds at call time.
        ''' </summary>
        Public Property Rules As New List(Of RCPriceRuleItem)
        Dim iMode As RCPriceRuleModes = RCPriceRuleModes._NA
        Dim iPercent As Double = 0
        Dim iValid As Boolean = False
        Public Sub New(Name As String, Mode As RCPriceRuleModes, Percent As Double, XMLRules As String)
            iName = Name
            iMode = Mode
            iPercent = Percent
            ' Valid is set before parsing, so it is True for every object built here, even when
            ' RulesFomXML logs an exception and leaves Rules partly filled or empty.
            iValid = True
            RulesFomXML(XMLRules)
        End Sub
        Public Sub New()
            ' With this constructor Rules stays empty, Name empty and Mode _NA.
            iValid = False
        End Sub
        Public ReadOnly Property Valid As Boolean
            Get
                Return iValid
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return iName
            End Get
        End Property

        Public ReadOnly Property Mode As RCPriceRuleModes
            Get
                Return iMode
            End Get
        End Property

        Public ReadOnly Property Percent As Double
            Get
                Return iPercent
            End Get
        End Property
        Public ReadOnly Property XMLRules As String
            Get
                Dim dc As New XmlDocument
                Dim attr As XmlAttribute
                Dim name As String = ""

                Dim dec As XmlDeclaration
                ' InnerXml includes this declaration, with its WINDOWS-1250 encoding, in the
                ' returned string.
                dec = dc.CreateXmlDeclaration("1.0", "WINDOWS-1250", Nothing)
                dc.AppendChild(dec)
                Dim rc As XmlElement
                rc = dc.CreateElement("Configuration")
                dc.AppendChild(rc)
                '//konfigurace
                Dim rl As XmlElement
                rl = dc.CreateElement("RuleItems")
                rc.AppendChild(rl)

                For Each rt As RCPriceRuleItem In Rules
                    Dim rli As XmlElement
                    rli = dc.CreateElement("RuleItem")
                    rl.AppendChild(rli)
                    name = "RuleID"
                    attr = dc.CreateAttribute(name)
                    attr.Value = rt.RuleID
                    rli.Attributes.Append(attr)
                    name = "RuleIndex"
                    attr = dc.CreateAttribute(name)
                    attr.Value = rt.RuleIndex
                    rli.Attributes.Append(attr)
                    name = "PriceType"
                    attr = dc.CreateAttribute(name)
                    attr.Value = rt.PriceType
                    rli.Attributes.Append(attr)
                    name = "PriceCharge"
                    attr = dc.CreateAttribute(name)
                    attr.Value = rt.PriceCharge
                    rli.Attributes.Append(attr)

                    Dim ds As XmlElement
                    ds = dc.CreateElement("DisallowSuppliers")
                    ' Written even for an empty list, because RulesFomXML calls
                    ' SelectSingleNode("DisallowSuppliers") on every RuleItem and fails without
                    ' it.
                    rli.AppendChild(ds)

                    For Each ids As Integer In rt.DisallowSuppliers
                        Dim di As XmlElement
                        di = dc.CreateElement("DisallowSupplier")
                        ds.AppendChild(di)
                        name = "IDSupplier"
                        attr = dc.CreateAttribute(name)
                        attr.Value = ids
                        di.Attributes.Append(attr)
                    Next

                Next

                Return dc.InnerXml
            End Get
        End Property

        Private Sub RulesFomXML(XML As String)
            Try
                ' An empty string yields no rules; Nothing makes Length throw, which the Catch
                ' logs.
                If XML.Length > 0 Then
                    Dim dc As New XmlDocument
                    ' With no resolver, DTDs or external entities referenced by the text are not
                    ' fetched.
                    dc.XmlResolver = Nothing
                    dc.InnerXml = XML
                    ' Configuration and RuleItems must both exist, or SelectSingleNode returns
                    ' Nothing and the loop throws; every child of RuleItems is read as a RuleItem.
                    For Each xnr As XmlNode In dc.SelectSingleNode("Configuration").SelectSingleNode("RuleItems").ChildNodes
                        Dim pc As Double = 0
                        ' PriceCharge is optional and defaults to 0; RuleID, PriceType and
                        ' RuleIndex are required, and a missing one throws, keeping only the items
                        ' added before it.
                        If xnr.Attributes("PriceCharge") IsNot Nothing Then
                            pc = xnr.Attributes("PriceCharge").Value
                        End If

                        ' Attribute text is converted implicitly to the constructor's parameter
                        ' types, which take PriceType before RuleIndex.
                        Dim iRule As New RCPriceRuleItem(xnr.Attributes("RuleID").Value, xnr.Attributes("PriceType").Value, xnr.Attributes("RuleIndex").Value, pc)
                        For Each xni As XmlNode In xnr.SelectSingleNode("DisallowSuppliers").ChildNodes
                            Dim sUP As Integer = xni.Attributes("IDSupplier").Value
                            iRule.DisallowSuppliers.Add(sUP)
                        Next
                        Rules.Add(iRule)
                    Next
                End If
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub


    End Class

End Namespace

Namespace Prices.Product
    Public Class RCPriceRuleItem
        Public Sub New(iRuleID As Integer, iPriceType As RCPriceCondtionValueSource, RuleIndex As Integer, PriceCharge As Double)
            Me.RuleID = iRuleID
            Me.PriceType = iPriceType
            Me.RuleIndex = RuleIndex
            Me.PriceCharge = PriceCharge
        End Sub
        ''' <summary>
        ''' Copies the fields but assigns the same DisallowSuppliers list, so changing suppliers on
        ''' the copy also changes the source.
        ''' </summary>
        Public Sub New(Rule As RCPriceRuleItem)
            Me.RuleID = Rule.RuleID
            Me.PriceType = Rule.PriceType
            Me.RuleIndex = Rule.RuleIndex
            Me.DisallowSuppliers = Rule.DisallowSuppliers
            Me.PriceCharge = Rule.PriceCharge
        End Sub
        Public Property RuleID As Integer = -1
        Public Property RuleIndex As Integer = -1
        Public Property PriceType As RCPriceCondtionValueSource = RCPriceCondtionValueSource.PriceList
        Public Property DisallowSuppliers As New List(Of Integer)
        Public Property PriceCharge As Double = 0
    End Class
End Namespace
