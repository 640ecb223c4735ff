' Translates UI and data strings per language by looking keys up in XML files under
' TranslationLocation, caching parsed files in the shared LoadedFiles dictionary keyed by file
' path. TranslateObject turns free text into a key, then EnableTranslationMode decides whether
' LoadObject reads a translation or SaveObject records the basic-language text. GetFileFromDisc
' parses a file into a map from element path to per-language strings, and LoadTranslatorFile puts
' that map into the cache. SaveObjectOnDemand rewrites a file and reloads it. Keys pass through
' CorrectKey on both the write and the read side so they match, and the enum helpers route
' Description attributes through the same lookup.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP.Errors

Namespace Culture.Translation
Public Class Translator
    Inherits UIBase(Of ITranslator)

    ''' <summary>
    ''' GetV8Language maps Languages onto these numeric codes one to one; _NA marks a language with
    ''' no code here.
    ''' </summary>
    Public Enum LanguagesV8 As Integer
        CZ = 0
        PL = 1
        SK = 2
        EN = 3
        NL = 4
        DE = 5
        HU = 6
        RU = 7
        ET = 8
        LV = 9
        LT = 10
        AR = 11
        FR = 12
        [IT] = 13
        PT = 14
        RO = 15
        ES = 16
        TR = 17

        _NA = -1
    End Enum

    ''' <summary>
    ''' TranslateObject reads translations in _Translate, _ShowUntranslated, _ShowTranslated and
    ''' _TranslateOnDemand. It records source text in _WriteUntranslated and passes text through
    ''' unchanged in _Disable.
    ''' </summary>
    Public Enum TranslatorMode As Integer
        _Disable = 0
        _Translate = 1
        _ShowUntranslated = 2
        _ShowTranslated = 3
        _WriteUntranslated = 4
        _TranslateOnDemand = 9
    End Enum

    ''' <summary>
    ''' One key's translations, one entry per language, filled from the two-letter attributes of a
    ''' single XML element.
    ''' </summary>
    Protected Class TranslatedItem
        Inherits SortedDictionary(Of Languages, String)
        Public Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Parsed contents of one translation file, mapping element path (compared ignoring case) to
    ''' its translations. Valid stays False unless GetFileFromDisc finished reading the whole file.
    ''' </summary>
    Protected Class TranslatedFile
        Inherits SortedDictionary(Of String, TranslatedItem)
        Public Property Valid As Boolean = False
        Public Sub New(Key As String)
            MyBase.New(StringComparer.OrdinalIgnoreCase)
            iKey = Key
        End Sub
        Private iKey As String = ""
        Public ReadOnly Property Key As String
            Get
                Return iKey
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Shared code raises LanguageChange through the single instance held in TranslateEventHandler;
    ''' the ActiveLanguage setter is what fires it.
    ''' </summary>
    Public Class TranslateEventHandlerClass
        Public Event LanguageChange(ByVal Lang As Languages)
        Friend Sub RaiseChange(ByVal Lang As Languages)
            RaiseEvent LanguageChange(Lang)
        End Sub
    End Class


#Region "INITIALIZATION"

    ''' <summary>
    ''' Slo by nastavit i v AppSetup, ale ani UI tu neni
    ''' </summary>
    Public Shared Property TranslationLocation As String
        Get
            ' An unset location resolves on every read to an LT folder under the application
            ' directory.
            If iTranslationLocation.Length = 0 Then Return Ixleza.ElvaLia.Application.Directory & "\LT"
            Return iTranslationLocation
        End Get
        Set(value As String)
            iTranslationLocation = value
        End Set
    End Property
    Private Shared iTranslationLocation As String = ""
    Public Shared TranslateEventHandler As New TranslateEventHandlerClass
    ''' <summary>
    ''' U Enterprise musi byt vzdy _Translate
    ''' </summary>
    Public Shared Property EnableTranslationMode As TranslatorMode = TranslatorMode._Translate
#End Region ''INITIALIZATION

    ''' <summary>
    ''' Starts as _NA, so the first assignment of a real language always counts as a change and
    ''' raises LanguageChange.
    ''' </summary>
    Private Shared iActiveLanguage As Languages = Languages._NA
    Public Shared Property ActiveLanguage As Languages
        Get
            Return ActiveLanguage(True)
        End Get
        Set(value As Languages)
            ActiveLanguage(True) = value
        End Set
    End Property
    Public Shared Property ActiveLanguage(ByVal SwitchCulture As Boolean) As Languages
        Get
            Return iActiveLanguage
        End Get
        Set(ByVal value As Languages)
            ' Assigning the current language again does nothing: no culture switch, no UI update
            ' and no event.
            If iActiveLanguage = value Then Exit Property
            iActiveLanguage = value
            ' The thread culture is built from the enum member's name (cs gives the Czech
            ' culture), so member names must be valid culture names.
            If SwitchCulture Then System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(value.ToString)
            If UI IsNot Nothing Then UI.LastUsedLanguage = value
            TranslateEventHandler.RaiseChange(value)
        End Set
    End Property

    Public Shared ReadOnly Property ActiveLanguageInfo As Language
        Get
            Return New Language(ActiveLanguage)
        End Get
    End Property

    Protected Shared iTranslateTime As Long = 0
    Public Shared ReadOnly Property TranslateTime As Long
        Get
            Return iTranslateTime
        End Get
    End Property

    ''' <summary>
    ''' Text in the basic language is the source text itself. LoadObject and LoadObjectOnDemand
    ''' return it unchanged, and SaveObject stores it under this language's attribute name.
    ''' </summary>
    Public Shared ReadOnly Property BasicLanguage As Languages = Languages.cs

    Public Shared Function GetV8Language(ByVal lang As Languages) As LanguagesV8
        Select Case lang
            Case Languages.cs : Return LanguagesV8.CZ
            Case Languages.pl : Return LanguagesV8.PL
            Case Languages.sk : Return LanguagesV8.SK
            Case Languages.en : Return LanguagesV8.EN
            Case Languages.nl : Return LanguagesV8.NL
            Case Languages.de : Return LanguagesV8.DE
            Case Languages.hu : Return LanguagesV8.HU
            Case Languages.ru : Return LanguagesV8.RU
            Case Languages.et : Return LanguagesV8.ET
            Case Languages.lv : Return LanguagesV8.LV
            Case Languages.lt : Return LanguagesV8.LT
            Case Languages.ar : Return LanguagesV8.AR
            Case Languages.fr : Return LanguagesV8.FR
            Case Languages.it : Return LanguagesV8.IT
            Case Languages.pt : Return LanguagesV8.PT
            Case Languages.ro : Return LanguagesV8.RO
            Case Languages.es : Return LanguagesV8.ES
            Case Languages.tr : Return LanguagesV8.TR
            ' Any language without a counterpart here, including _NA, maps to _NA.
            Case Else : Return LanguagesV8._NA
        End Select
    End Function

    ''' <summary>
    ''' Cache of parsed translation files keyed by TranslationFilePath. LoadTranslatorFile replaces
    ''' an entry when a file is reloaded.
    ''' </summary>
    Private Shared Property LoadedFiles As SortedDictionary(Of String, TranslatedFile) = New SortedDictionary(Of String, TranslatedFile)

    Public Shared Function TranslateObject(ByVal Text As String) As String
        Return TranslateObject(Text, Translator.ActiveLanguage)
    End Function

    Public Shared Function TranslateObject(ByVal Text As String, ByVal Lang As Languages) As String


        ' Whitespace-only text returns an empty string without touching any file.
        If Text.Trim.Length = 0 Then Return ""
        Dim key = Text
        If key.Length > 0 Then
            ' FormD separates accents from their letters so the regex can drop the marks. Then
            ' every character other than ASCII letters, digits and spaces is removed, the rest is
            ' uppercased, spaces become underscores, and the result is cut with Left(80). Example:
            ' "Uložit změny!" becomes "Ulozit zmeny", then "ULOZIT_ZMENY".
            key = Text.ToString.Normalize(System.Text.NormalizationForm.FormD)
            key = System.Text.RegularExpressions.Regex.Replace(key, "[^A-Za-z 0-9]*", String.Empty)
            key = key.Trim.ToUpper
            key = key.Replace(" ", "_")
            key = key.Left(80)
        End If
        ' Every free-text key shares the UNIVERSAL_AUTO_KEY type, so two texts that reduce to the
        ' same key share one translation.
        TranslateObject = TranslateObject("UNIVERSAL_AUTO_KEY", key, Text, Lang)
    End Function

    Public Shared Function TranslateObject(ByVal Type As String, ByVal PropertyName As String, ByVal Text As String) As String
        Return TranslateObject(Type, PropertyName, Text, Translator.ActiveLanguage)
    End Function

    Public Shared Function TranslateObject(ByVal Type As String, ByVal PropertyName As String, ByVal Text As String, ByVal Lang As Languages) As String

        Try
            Select Case Translator.EnableTranslationMode
                Case TranslatorMode._Translate, TranslatorMode._ShowUntranslated, TranslatorMode._ShowTranslated, TranslatorMode._TranslateOnDemand
                    ' Type is passed as all three locator arguments; PropertyName then extends the
                    ' locator path inside LoadObject.
                    Return LoadObject(New ObjectLocator(Type, Type, Type), PropertyName, Text, Lang)
                Case TranslatorMode._WriteUntranslated
                    Translator.SaveObject(New ObjectLocator(Type, Type, Type), PropertyName, Text)
                    Return Text
                Case Else
                    Return Text
            End Select
        Catch ex As Exception
            ' Any exception yields the text prefixed with "[TE]" instead of propagating, so
            ' callers still get displayable text.
            Return "[TE]" & Text
        End Try
    End Function


    ''' <summary>
    ''' write to xml (eventually update basic)
    ''' 1. check if OCID exists
    ''' 1.1 no - create node
    ''' 1.2 edit basic lang node
    ''' </summary>
    Public Shared Sub SaveObject(ByVal Control As ObjectLocator, ByVal PropertyName As String, ByVal Label As String)
        Try

            ' Blank labels are never recorded.
            If Label.Trim.Length = 0 Then Exit Sub

            Dim Locator As ObjectLocator = Control
            ' Line breaks are stored as '#' because the label becomes an attribute value.
            ' GetFileFromDisc turns '#' back into CRLF, so a literal '#' in a label reads back as
            ' a line break.
            Label = Label.Replace(vbCrLf, "#")
            Locator.Path &= "." & PropertyName
            ' The cleaned path becomes a single element name that SelectSingleNode can look up.
            ' Example: "frm Main" plus ".Text" becomes "frmMain.Text".
            Locator.Path = CorrectKey(Locator.Path)

            ' A path with an empty segment, such as one whose segment held only stripped
            ' characters, is not written.
            If Locator.Path.Contains("..") Then Exit Sub

            If Not System.IO.Directory.Exists(Translator.TranslationLocation) Then _
                System.IO.Directory.CreateDirectory(Translator.TranslationLocation)

            Dim xmlDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument
            ' A missing file is first created with an XML declaration and an empty
            ' Ixleza.ITranslation root.
            If Not System.IO.File.Exists(Control.TranslationFilePath) Then
                Dim xmlDecl As System.Xml.XmlDeclaration = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", vbNullString)
                Dim xmlHead As System.Xml.XmlElement = xmlDoc.CreateElement("Ixleza.ITranslation")
                xmlDoc.AppendChild(xmlDecl)
                xmlDoc.AppendChild(xmlHead)
                xmlDoc.Save(Control.TranslationFilePath)
            Else
                xmlDoc.Load(Control.TranslationFilePath)
            End If
            Dim xmlPage As System.Xml.XmlElement = xmlDoc.SelectSingleNode("Ixleza.ITranslation")

            ' Elements sit directly under the root, one per cleaned path, and are created on first
            ' save.
            If xmlPage.SelectSingleNode(Locator.Path) Is Nothing Then
                Dim xmlAction As System.Xml.XmlElement = xmlDoc.CreateElement(Locator.Path)
                xmlPage.AppendChild(xmlAction)
            End If
            Dim xmlControl As System.Xml.XmlElement = xmlPage.SelectSingleNode(Locator.Path)


            ' LastModify is stamped when the element is created. Afterwards it is refreshed only
            ' when the active language is the basic one and the stored basic text differs from the
            ' new label. That comparison must run before the attribute is overwritten below.
            If xmlControl.Attributes("LastModify") Is Nothing Then
                Dim xmlattr As System.Xml.XmlAttribute = xmlDoc.CreateAttribute("LastModify")
                xmlControl.Attributes.Append(xmlattr)
                xmlControl.Attributes("LastModify").Value = System.DateTime.Now
            Else
                If ActiveLanguage = BasicLanguage Then
                    If xmlControl.Attributes(BasicLanguage.ToString) Is Nothing = False Then
                        If xmlControl.Attributes(BasicLanguage.ToString).Value <> Label Then _
                            xmlControl.Attributes("LastModify").Value = System.DateTime.Now
                    End If
                End If
            End If


            ' The label always goes to the basic-language attribute, whatever language is active.
            If xmlControl.Attributes(BasicLanguage.ToString) Is Nothing Then
                'basic always present
                Dim xmlsubattr As System.Xml.XmlAttribute
                xmlsubattr = xmlDoc.CreateAttribute(BasicLanguage.ToString)
                xmlControl.Attributes.Append(xmlsubattr)
                xmlControl.Attributes(BasicLanguage.ToString).Value = Label
            Else
                xmlControl.Attributes(BasicLanguage.ToString).Value = Label
            End If


            ' Every call loads and saves the whole file. LoadedFiles is not refreshed here, so a
            ' cached file keeps its old text until it is reloaded.
            xmlDoc.Save(Control.TranslationFilePath)
            Locator = Nothing
        Catch ex As Exception
            ' Errors are logged, not thrown.
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod, Control.Path, True)
        End Try
    End Sub
    ''' <summary>
    ''' Works like SaveObject, but stores the label under Lang's attribute, does not skip paths
    ''' containing "..", and reloads the file into the cache afterwards.
    ''' </summary>
    Public Shared Sub SaveObjectOnDemand(ByVal Control As ObjectLocator, ByVal PropertyName As String, ByVal Label As String, ByVal Lang As Languages)
        Try

            If Label.Trim.Length = 0 Then Exit Sub

            Dim Locator As ObjectLocator = Control
            Label = Label.Replace(vbCrLf, "#")
            Locator.Path &= "." & PropertyName
            Locator.Path = CorrectKey(Locator.Path)

            If Not System.IO.Directory.Exists(Translator.TranslationLocation) Then _
                System.IO.Directory.CreateDirectory(Translator.TranslationLocation)

            Dim xmlDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument
            If Not System.IO.File.Exists(Control.TranslationFilePath) Then
                Dim xmlDecl As System.Xml.XmlDeclaration = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", vbNullString)
                Dim xmlHead As System.Xml.XmlElement = xmlDoc.CreateElement("Ixleza.ITranslation")
                xmlDoc.AppendChild(xmlDecl)
                xmlDoc.AppendChild(xmlHead)
                xmlDoc.Save(Control.TranslationFilePath)
            Else
                xmlDoc.Load(Control.TranslationFilePath)
            End If
            Dim xmlPage As System.Xml.XmlElement = xmlDoc.SelectSingleNode("Ixleza.ITranslation")

            If xmlPage.SelectSingleNode(Locator.Path) Is Nothing Then
                Dim xmlAction As System.Xml.XmlElement = xmlDoc.CreateElement(Locator.Path)
                xmlPage.AppendChild(xmlAction)
            End If
            Dim xmlControl As System.Xml.XmlElement = xmlPage.SelectSingleNode(Locator.Path)


            If xmlControl.Attributes("LastModify") Is Nothing Then
                Dim xmlattr As System.Xml.XmlAttribute = xmlDoc.CreateAttribute("LastModify")
                xmlControl.Attributes.Append(xmlattr)
                xmlControl.Attributes("LastModify").Value = System.DateTime.Now
            Else
                If ActiveLanguage = BasicLanguage Then
                    If xmlControl.Attributes(BasicLanguage.ToString) IsNot Nothing Then
                        If xmlControl.Attributes(BasicLanguage.ToString).Value <> Label Then _
                            xmlControl.Attributes("LastModify").Value = System.DateTime.Now
                    End If
                End If
            End If


            ' Unlike SaveObject, the attribute written is the requested language's, so this is how
            ' non-basic translations get into a file.
            If xmlControl.Attributes(Lang.ToString) Is Nothing Then
                Dim xmlsubattr As System.Xml.XmlAttribute
                xmlsubattr = xmlDoc.CreateAttribute(Lang.ToString)
                xmlControl.Attributes.Append(xmlsubattr)
                xmlControl.Attributes(Lang.ToString).Value = Label
            Else
                xmlControl.Attributes(Lang.ToString).Value = Label
            End If


            xmlDoc.Save(Control.TranslationFilePath)
            ' The reload makes the new text visible to LoadObject at once.
            LoadTranslatorFile(Control.TranslationFilePath)
            Locator = Nothing
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Public Shared Function LoadObject(ByVal Control As ObjectLocator, ByVal PropertyName As String, ByVal DefaultText As String) As String
        Return LoadObject(Control, PropertyName, DefaultText, ActiveLanguage)
    End Function
    ''' <summary>
    ''' For a non-basic language, builds the key the way SaveObject does, caches the file on first
    ''' use and returns the stored text. In _ShowTranslated every result is prefixed "I:". In
    ''' _ShowUntranslated fallbacks get "NT:", or "CRF:" when the file cannot be loaded. Example: in
    ''' _ShowUntranslated with the key absent, "Save" comes back as "NT:Save".
    ''' </summary>
    Public Shared Function LoadObject(ByVal Control As ObjectLocator, ByVal PropertyName As String, ByVal DefaultText As String, ByVal Lang As Languages) As String
        Dim StartTime As Date = Date.Now

        If BasicLanguage = Lang Then
            Return DefaultText
        Else
            Dim i As String = If(Translator.EnableTranslationMode = TranslatorMode._ShowTranslated, "I:", "")
            Dim u As String = If(Translator.EnableTranslationMode = TranslatorMode._ShowUntranslated, "NT:", "")

            ' The path is extended on the locator object passed in.
            Control.Path = Control.Path & "." & PropertyName
            Control.Path = CorrectKey(Control.Path)


            ' A file that fails to load is not cached, so every later call tries to load it again.
            If Not LoadedFiles.ContainsKey(Control.TranslationFilePath) Then
                If Not LoadTranslatorFile(Control.TranslationFilePath) Then
                    'Control nebo formular nemuze byt vylozen do xml souboru
                    'storno prekladu kvuli duplicitni oblasti JmenaPrectu.JmnePrectu...::xxreadonly --> CRF:
                    '(pokud bude formular mit vice prekladove duplicitni oblast, nebude prelozen vzdy
                    u = If(Translator.EnableTranslationMode = TranslatorMode._ShowUntranslated, "CRF:", "")
                    Return i & u & DefaultText
                End If
            End If

            If LoadedFiles.ContainsKey(Control.TranslationFilePath) Then
                If LoadedFiles(Control.TranslationFilePath).ContainsKey(Control.Path) Then
                    If LoadedFiles(Control.TranslationFilePath)(Control.Path).ContainsKey(Lang) Then
                        Return i & LoadedFiles(Control.TranslationFilePath)(Control.Path)(Lang)
                    Else
                        Return i & u & DefaultText
                    End If
                Else
                    Return i & u & DefaultText
                End If
            Else
                Return i & u & DefaultText
            End If
        End If

    End Function
    ''' <summary>
    ''' Reads the file from disk on every call, bypassing LoadedFiles. When no translation exists,
    ''' it returns DefaultText if OnEmptyReturnOrigin is set and an empty string otherwise.
    ''' </summary>
    Public Shared Function LoadObjectOnDemand(ByVal Control As ObjectLocator, ByVal PropertyName As String, ByVal DefaultText As String, ByVal Lang As Languages, ByVal OnEmptyReturnOrigin As Boolean) As String

        If Lang = BasicLanguage Then
            Return DefaultText
        Else
            Dim Locator As ObjectLocator = Control
            Dim i As String = If(Translator.EnableTranslationMode = TranslatorMode._ShowTranslated, "I:", "")
            Dim u As String = If(Translator.EnableTranslationMode = TranslatorMode._ShowUntranslated, "NT:", "")

            Locator.Path = Locator.Path & "." & PropertyName
            Locator.Path = CorrectKey(Locator.Path)


            Dim tle As TranslatedFile = GetFileFromDisc(Control.TranslationFilePath)
            If tle.Valid Then
                If tle.ContainsKey(Locator.Path) Then
                    ' An element with no two-letter attributes has an empty item and is treated as
                    ' untranslated.
                    If tle(Locator.Path).Count > 0 Then
                        If tle(Locator.Path).ContainsKey(Lang) Then
                            Return i & tle(Locator.Path)(Lang)
                        Else
                            Return If(Not OnEmptyReturnOrigin, "", DefaultText)
                        End If
                    Else
                        Return If(Not OnEmptyReturnOrigin, "", DefaultText)
                    End If
                Else
                    Return If(Not OnEmptyReturnOrigin, "", DefaultText)
                End If
            Else
                Return If(Not OnEmptyReturnOrigin, "", DefaultText)
            End If

        End If

    End Function


    ''' <summary>
    ''' Replaces any earlier cached copy. When the file is missing or could not be parsed it returns
    ''' False and leaves the existing cache entry alone.
    ''' </summary>
    Protected Shared Function LoadTranslatorFile(ByVal File As String) As Boolean
        Try
            Dim tle As TranslatedFile = GetFileFromDisc(File)
            If tle.Valid Then
                If LoadedFiles.ContainsKey(File) Then LoadedFiles.Remove(File)
                LoadedFiles.Add(File, tle)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Valid becomes True only after every element has been read. A missing file, or an error
    ''' (which is logged), leaves Valid False with whatever items were read so far.
    ''' </summary>
    Protected Shared Function GetFileFromDisc(ByVal File As String) As TranslatedFile

        GetFileFromDisc = New TranslatedFile(File)
        Try
            If Not System.IO.File.Exists(File) Then
                GetFileFromDisc.Valid = False
                Exit Function
            End If
            Dim xmlDoc As System.Xml.XmlDocument
            xmlDoc = New System.Xml.XmlDocument
            xmlDoc.Load(File)
            Dim xmlPage As System.Xml.XmlElement
            xmlPage = xmlDoc.SelectSingleNode("Ixleza.ITranslation")
            For Each xmlControlPath As System.Xml.XmlNode In xmlPage.ChildNodes
                Dim key As String
                ' Names are cleaned with CorrectKey so they match the paths built by LoadObject.
                ' When two elements clean to the same key, ignoring case, the first one wins.
                key = CorrectKey(xmlControlPath.Name)
                If GetFileFromDisc.ContainsKey(key) = False Then
                    GetFileFromDisc.Add(key, New TranslatedItem)
                    For Each _Lang As System.Xml.XmlAttribute In xmlControlPath.Attributes
                        ' Only two-letter attribute names are taken as languages, which skips
                        ' LastModify. Within an element, the first value for each language wins.
                        If _Lang.Name.ToString.Length = 2 Then
                            Dim _lng As Languages = Language.FromISO(_Lang.Name.ToString)
                            Dim tli As TranslatedItem = GetFileFromDisc.Item(key)
                            If tli.ContainsKey(_lng) = False Then tli.Add(_lng, _Lang.Value.Replace("#", vbCrLf))
                        End If
                    Next
                End If
            Next
            GetFileFromDisc.Valid = True
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    Public Shared Function encode(ByVal str As String) As String
        Dim utf8 As New System.Text.UTF8Encoding(True)
        ' GetBytes emits no byte-order mark even though the encoder was built with True. The round
        ' trip returns the same text for well-formed strings.
        Dim source As Byte() = utf8.GetBytes(str)
        Return utf8.GetString(source) 'significant UTF-8 string
    End Function

    Protected Shared Function CorrectKey(ByVal k As String) As String
        ' Split cuts at every character outside the class (digits, ASCII letters, underscore, dot
        ' and the listed commas), and joining the pieces with nothing drops those characters.
        ' Commas pass the class, so they are removed afterwards. Example: "frm-Main.btn OK,Text"
        ' becomes "frmMain.btnOKText".
        Dim r = String.Join(Nothing, System.Text.RegularExpressions.Regex.Split(k, "[^\d,0-9,A-Z,a-z,_,.]"))
        r = r.Replace(",", "")
        Return r
    End Function

    Public Shared ReadOnly Property LastUsedLanguage As Languages
        Get
            ' When no UI is set, this falls back to cs.
            If UI IsNot Nothing Then
                Return UI.LastUsedLanguage
            Else
                Return Languages.cs
            End If
        End Get
    End Property

    ''' <summary>
    ''' Only members carrying a Description attribute are translated, under type ENUMERATIONS with
    ''' key "EnumType.Member" and the description as default text. Other members, and values with no
    ''' named field such as combined flags, give ToString.
    ''' </summary>
    Public Shared Function EnumItem(ByVal EnumConstant As System.Enum, ByVal Lang As Languages) As String

        Dim fi As System.Reflection.FieldInfo = EnumConstant.GetType().GetField(EnumConstant.ToString())
        If fi Is Nothing Then Return EnumConstant.ToString
        Dim _attributes As System.ComponentModel.DescriptionAttribute() = _
           DirectCast(fi.GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False),  _
              System.ComponentModel.DescriptionAttribute())

        If _attributes.Length > 0 Then
            ' For an enum field, FieldType is the enum type itself, so the key reads as the enum
            ' name followed by the member name.
            EnumItem = Translator.TranslateObject("ENUMERATIONS", (fi.FieldType.Name.ToString & "." & EnumConstant.ToString), _attributes(0).Description, Lang)
        Else
            EnumItem = EnumConstant.ToString
        End If

    End Function

    Public Shared Function EnumItem(ByVal EnumConstant As System.Enum) As String
        ' Uses Session.Info.Language rather than ActiveLanguage.
        Return EnumItem(EnumConstant, Session.Info.Language)
    End Function

    Public Shared Function EnumItems(ByVal T As Type) As String()
        Try
            ' A non-enum type gives an empty array instead of an error.
            If T.IsEnum = False Then
                Dim emptyString(-1) As String
                Return emptyString
            End If
            Dim rslt As Array = System.Enum.GetValues(T)
            Dim o As Object
            Dim l As New List(Of String)
            ' Produces one label per value, in the order GetValues returns them.
            For Each o In rslt
                l.Add(EnumItem(o))
            Next
            Return l.ToArray
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fills (ref) dct with items (dispay name, value) of T
    ''' </summary>
    Public Shared Sub FillEnumDictionary(ByRef dct As Dictionary(Of String, Integer), ByRef T As Type)
        Try
            ' The dictionary is cleared first. Keys are display labels, so when two values
            ' translate to the same label only the first in GetValues order is kept.
            dct.Clear()
            Dim id As String = ""
            Dim rslt As Array = System.Enum.GetValues(T)
            Dim l As New List(Of String)
            For Each o In rslt
                If Not dct.ContainsKey(EnumItem(o)) Then dct.Add(EnumItem(o), CInt(o))
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
End Namespace
