Imports Core.UI.Controls
Imports Ixleza.ERP.Culture.Translation

Public Class TranslationAndFormatTests
    ''' <summary>Runs test with the basic language active, then puts the previous language back.</summary>
    Private Shared Sub InBasicLanguage(test As Action)
        Dim previous = Translator.ActiveLanguage(False)
        Translator.ActiveLanguage(False) = Translator.BasicLanguage
        Try
            test()
        Finally
            Translator.ActiveLanguage(False) = previous
        End Try
    End Sub

    ''' <summary>A title set through HeaderText stays after Translate in the basic language.</summary>
    <Fact>
    Public Sub PaneLabelKeepsItsTitleInTheBasicLanguage()
        InBasicLanguage(Sub()
                            Using l As New IPaneLabel With {.HeaderText = "Orders"}
                                l.Translate()
                                Assert.Equal("Orders", l.HeaderText)
                            End Using
                        End Sub)
    End Sub

    ''' <summary>A caption set by code after the first Translate is not replaced by the next one.</summary>
    <Fact>
    Public Sub ButtonKeepsACaptionSetAfterTranslate()
        InBasicLanguage(Sub()
                            Using b As New IStandardButton With {.Text = "Print"}
                                b.Translate()
                                b.Text = "Print 3 documents"
                                b.Translate()
                                Assert.Equal("Print 3 documents", b.Text)
                            End Using
                        End Sub)
    End Sub

    ''' <summary>A currency editor takes the currency mask, "nnnnnnnn.nn" with 2 digits.</summary>
    <Fact>
    Public Sub CurrencyEditorTakesTheCurrencyMask()
        ' The settings cache stands for a loaded configuration, so CurrencyDigits reads its default 2.
        Ixleza.ERP.Config.ConfigurationRepository.Loaded = True
        Try
            Using ed As New INumericEditor
                ed.IsCurrencyEditor = True
                Assert.Equal("nnnnnnnn.nn", ed.MaskInput)
            End Using
        Finally
            Ixleza.ERP.Config.ConfigurationRepository.Loaded = False
        End Try
    End Sub
End Class
