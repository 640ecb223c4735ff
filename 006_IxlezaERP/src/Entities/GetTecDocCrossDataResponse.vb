' Holds the HTML fragments for one cross-data item: its name, usage numbers, image, attributes and
' warnings, plus an optional group ID. The two constructors fill the same fragments, and only the
' second sets GroupID. Both constructors start the two replacement-number fields as empty strings,
' and callers fill them afterward through their setters.
Namespace Entities
    <Serializable>
    Public Class GetTecDocCrossDataResponse
        Public Property GroupID As Integer
        Public Property NameHTMLContent As String
        Public Property UsageNumbersHTMLContent As String
        Public Property ReplacedByNumbersContent As String
        Public Property ReplacedNumbersContent As String
        Public Property ImageHTMLContent As String
        Public Property AttributesHTMLContent As String
        Public Property TecDocWarningsHTMLContent As String

        ''' <summary>
        ''' GroupID is not set here, so it keeps the Integer default of 0.
        ''' </summary>
        Public Sub New(ByVal nameHTMLContent As String, ByVal usageNumbersHTMLContent As String, ByVal imageHTMLContent As String, ByVal attributesHTMLContent As String, ByVal tecDocWarningsHTMLContent As String)
            Me.NameHTMLContent = nameHTMLContent
            Me.UsageNumbersHTMLContent = usageNumbersHTMLContent
            Me.ImageHTMLContent = imageHTMLContent
            Me.AttributesHTMLContent = attributesHTMLContent
            Me.TecDocWarningsHTMLContent = tecDocWarningsHTMLContent
            ' Both replacement fields start as empty strings, not Nothing, so reading them before
            ' assignment yields "".
            Me.ReplacedByNumbersContent = ""
            Me.ReplacedNumbersContent = ""
        End Sub

        ''' <summary>
        ''' Same as the first constructor, but it also records the group ID.
        ''' </summary>
        Public Sub New(ByVal groupID As Integer, ByVal nameHTMLContent As String, ByVal usageNumbersHTMLContent As String, ByVal imageHTMLContent As String, ByVal attributesHTMLContent As String, ByVal tecDocWarningsHTMLContent As String)
            Me.GroupID = groupID
            Me.NameHTMLContent = nameHTMLContent
            Me.UsageNumbersHTMLContent = usageNumbersHTMLContent
            Me.ImageHTMLContent = imageHTMLContent
            Me.AttributesHTMLContent = attributesHTMLContent
            Me.TecDocWarningsHTMLContent = tecDocWarningsHTMLContent
            Me.ReplacedByNumbersContent = ""
            Me.ReplacedNumbersContent = ""
        End Sub
    End Class
End Namespace
