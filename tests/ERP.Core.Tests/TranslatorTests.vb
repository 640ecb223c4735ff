Imports System.IO
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ERP
Imports Ixleza.ERP.Culture.Translation

Public Class TranslatorTests

    ''' <summary>
    ''' xUnit creates a new instance for every test, so this resets the shared location and mode
    ''' before each one. That includes the test after the on-demand test, which points the location
    ''' at a temporary directory.
    ''' </summary>
    Public Sub New()
        ' Translation files are read from Data\LT beside the test assembly.
        Translator.TranslationLocation = Path.Combine(Path.GetDirectoryName(GetType(TranslatorTests).Assembly.Location), "Data", "LT")
        Translator.EnableTranslationMode = Translator.TranslatorMode._Translate
    End Sub

    <Fact>
    Public Sub FreeTextIsLookedUpUnderItsKeyInTheTranslationFile()
        Assert.Equal("Numer dokumentu:", Translator.TranslateObject("Číslo dokladu:", Languages.pl))
        Assert.Equal("Belegnummer:", Translator.TranslateObject("Číslo dokladu:", Languages.de))
        ' The Polish entry for Poznámka holds a CR LF line break, which comes back unchanged.
        Assert.Equal("Uwaga" & vbCrLf & "druga linia", Translator.TranslateObject("Poznámka", Languages.pl))
        ' The basic language gives the text as passed; a key or language the file lacks too.
        Assert.Equal("Číslo dokladu:", Translator.TranslateObject("Číslo dokladu:", Languages.cs))
        Assert.Equal("Číslo dokladu:", Translator.TranslateObject("Číslo dokladu:", Languages.hu))
        Assert.Equal("Nový text", Translator.TranslateObject("Nový text", Languages.pl))
    End Sub

    <Fact>
    Public Sub EnumTextsTranslateThroughTheirDescription()
        ' Enum members translate through their description text, either through EnumItem or
        ' through the Translate extension.
        Assert.Equal("Tak", Translator.EnumItem(Texts.Yes, Languages.pl))
        Assert.Equal("Nie", Texts.No.Translate(Languages.pl))
        ' In the basic language cs, the description text itself is returned.
        Assert.Equal("Ano", Texts.Yes.Translate(Languages.cs))
    End Sub

    <Fact>
    Public Sub AnOnDemandTranslationCanBeSavedAgainWhileTheBasicLanguageIsActive()
        ' A new directory named by a GUID keeps this test's saves apart from the Data\LT files and
        ' from other runs.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "lt-" & Guid.NewGuid().ToString("N"))
        ' ActiveLanguage is shared, so its previous value is kept here and put back in Finally.
        Dim before As Languages = Translator.ActiveLanguage(False)
        Translator.TranslationLocation = dir
        Translator.ActiveLanguage(False) = Languages.cs
        Try
            ' The first save creates the element with the Polish text only; the second changes it.
            Translator.SaveObjectOnDemand(New ObjectLocator("Tests", "FormA.LabelA", "FormA"), "Text", "Pierwszy", Languages.pl)
            Translator.SaveObjectOnDemand(New ObjectLocator("Tests", "FormA.LabelA", "FormA"), "Text", "Drugi", Languages.pl)
            ' The fallback text "První" is not returned because the second save replaced the
            ' Polish value with "Drugi".
            Assert.Equal("Drugi", Translator.LoadObjectOnDemand(New ObjectLocator("Tests", "FormA.LabelA", "FormA"), "Text", "První", Languages.pl, True))
        Finally
            Translator.ActiveLanguage(False) = before
            ' The temporary directory and its files are removed even when an assertion fails.
            If Directory.Exists(dir) Then Directory.Delete(dir, True)
        End Try
    End Sub

End Class
