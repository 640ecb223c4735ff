' Stands in for FastColoredTextBox (namespace FastColoredTextBoxNS), a syntax-highlighting text editor
' control that no package registry serves. It is a RichTextBox that colours its text by the rules of
' a description file: <doc><style name=".." color=".." fontStyle=".."/><rule style=".." options="..">regex</rule></doc>.
Imports System.Text.RegularExpressions
Imports System.Xml

Namespace FastColoredTextBoxNS
    ''' <summary>Text editor that highlights its text with the styles and rules of DescriptionFile.</summary>
    Public Class FastColoredTextBox
        Inherits RichTextBox

        ''' <summary>One highlighting rule: a pattern and the colour and font style of its matches.</summary>
        Private Class HighlightRule
            Public Property Pattern As Regex
            Public Property Color As Color
            Public Property FontStyle As FontStyle
        End Class

        Private iDescriptionFile As String = ""
        ''' <summary>The rules read from DescriptionFile, in file order (later rules paint over earlier ones).</summary>
        Private ReadOnly iRules As New List(Of HighlightRule)
        Private Highlighting As Boolean = False

        Public Sub New()
            MyBase.New()
            Me.AcceptsTab = True
            Me.WordWrap = False
            Me.DetectUrls = False
            Me.Font = New Font(FontFamily.GenericMonospace, 9.75F)
        End Sub

        ''' <summary>Path of the XML syntax description; setting it loads the rules and highlights the text.</summary>
        Public Property DescriptionFile As String
            Get
                Return iDescriptionFile
            End Get
            Set(value As String)
                iDescriptionFile = If(value, "")
                iRules.Clear()
                If iDescriptionFile <> "" AndAlso IO.File.Exists(iDescriptionFile) Then LoadDescription(iDescriptionFile)
                Highlight()
            End Set
        End Property

        Private Sub LoadDescription(path As String)
            Dim doc As New XmlDocument With {.XmlResolver = Nothing}
            doc.Load(path)
            Dim styles As New Dictionary(Of String, HighlightRule)(StringComparer.OrdinalIgnoreCase)
            For Each st As XmlElement In doc.SelectNodes("//style")
                Dim r As New HighlightRule With {.Color = Me.ForeColor, .FontStyle = FontStyle.Regular}
                If st.HasAttribute("color") Then r.Color = ColorTranslator.FromHtml(st.GetAttribute("color"))
                If st.HasAttribute("fontStyle") Then r.FontStyle = CType([Enum].Parse(GetType(FontStyle), st.GetAttribute("fontStyle"), True), FontStyle)
                styles(st.GetAttribute("name")) = r
            Next
            For Each ru As XmlElement In doc.SelectNodes("//rule")
                Dim st As HighlightRule = Nothing
                If Not styles.TryGetValue(ru.GetAttribute("style"), st) Then Continue For
                Dim opts As RegexOptions = RegexOptions.None
                If ru.HasAttribute("options") Then
                    For Each o In ru.GetAttribute("options").Split({","c, " "c}, StringSplitOptions.RemoveEmptyEntries)
                        opts = opts Or CType([Enum].Parse(GetType(RegexOptions), o, True), RegexOptions)
                    Next
                End If
                iRules.Add(New HighlightRule With {.Pattern = New Regex(ru.InnerText, opts), .Color = st.Color, .FontStyle = st.FontStyle})
            Next
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Highlight()
        End Sub

        ''' <summary>Colours the whole text by the rules; the caret and selection are kept.</summary>
        Public Sub Highlight()
            If Highlighting OrElse iRules.Count = 0 OrElse Not IsHandleCreated Then Exit Sub
            Highlighting = True
            Dim selStart = SelectionStart, selLength = SelectionLength
            Try
                SelectAll()
                SelectionColor = ForeColor
                SelectionFont = Font
                Dim t = Text
                For Each r In iRules
                    For Each m As Match In r.Pattern.Matches(t)
                        If m.Length = 0 Then Continue For
                        [Select](m.Index, m.Length)
                        SelectionColor = r.Color
                        SelectionFont = New Font(Font, r.FontStyle)
                    Next
                Next
            Finally
                [Select](selStart, selLength)
                Highlighting = False
            End Try
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Highlight()
        End Sub
    End Class
End Namespace
