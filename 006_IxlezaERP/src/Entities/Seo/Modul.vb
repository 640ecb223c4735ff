Imports Ixleza.ERP.Entities.Pages
Imports Ixleza.ERP.Entities.TecDoc
Imports Ixleza.ElvaLia.Catalogs
Imports Ixleza.ElvaLia.Catalogs.Vehicles
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.Data.TecDOC
Imports Ixleza.ElvaLia.General
Imports System.Runtime.Serialization
Imports System.Text

Namespace Entities.Seo

    ''' <summary>
    ''' Modul pro pracování SEO objektů
    ''' </summary>
    <DataContract>
    Public Class Modul
        ''' <summary>
        ''' SEO pro funkce TecDoc
        ''' </summary>
        ''' <returns></returns>
        Public Property TecDoc As TecDocPage

        ''' <summary>
        ''' SEO pro funkce ACIEmbedded
        ''' </summary>
        ''' <returns></returns>
        Public Property ACIEmbedded As ACIEmbeddedPage

        ''' <summary>
        ''' SEO pro funkce Universal parts
        ''' </summary>
        ''' <returns></returns>
        Public Property UniversalParts As UniversalPartsPage

        ''' <summary>
        ''' SEO pro funkce vyhledáváni
        ''' </summary>
        ''' <returns></returns>
        Public Property Search As SearchPage

        ''' <summary>
        ''' Značkovací elementy
        ''' </summary>
        ''' <returns></returns>
        Public Property Tags As Tags

        ''' <summary>
        ''' SEO pro statické stránky
        ''' </summary>
        ''' <returns></returns>
        Public Property Page As PageClass

        ''' <summary>
        ''' SEO pro jednotlivé akce
        ''' </summary>
        ''' <returns></returns>
        Public Property Action As Action

        ''' <summary>
        ''' SEO pro blog
        ''' </summary>
        ''' <returns></returns>
        Public Property Blog As Blog

        ''' <summary>
        ''' SEO pro externí nástroje
        ''' </summary>
        ''' <returns></returns>
        Public Property ExternalTools As ExternalTools

        ''' <summary>
        ''' SEO pro další nastavení
        ''' </summary>
        ''' <returns></returns>
        Public Property OtherSettings As OtherSettings

        ''' <summary>
        ''' Konstruktor třídy
        ''' </summary>
        Sub New()
            ' Each nested settings object is created here, so a freshly constructed instance can
            ' be read through its properties, for example Tags or OtherSettings, without a null
            ' check on the first level.
            Me.Tags = New Tags
            Me.TecDoc = New TecDocPage
            Me.ACIEmbedded = New ACIEmbeddedPage
            Me.UniversalParts = New UniversalPartsPage
            Me.Search = New SearchPage
            Me.Page = New PageClass
            Me.ExternalTools = New ExternalTools
            Me.OtherSettings = New OtherSettings
            Me.Action = New Action
            Me.Blog = New Blog
        End Sub

#Region "Metody pro základni SEO"

        ''' <summary>
        ''' Vytvoří SEO titulek z textu
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function BuildTitle(text As String) As String
            ' Tries progressively shorter variants of the split text and keeps the first one that
            ' is not too long. The full prefix+base+suffix is tested first. If it is over 70
            ' characters, the suffix is dropped. If that is still too long, only the base is kept,
            ' and the base is not tested again. An Increase result is never acted on, so a short
            ' title comes back unchanged.
            Dim result As String
            Dim buildedText As String() = SeoSplitText(text)
            ' SeoSplitText returns a four-slot array, but only slots 0 to 2 are filled. Slot 0 is
            ' the text before %%prefix%%, slot 1 the base and slot 2 the text after %%sufix%%. The
            ' markers themselves are not part of any slot.
            result = buildedText(0) & buildedText(1) & buildedText(2)
            Select Case TestTitle(result)
                Case SeoModification.Decrease
                    ' Worked example: prefix 20, base 40 and suffix 20 characters give 80, which
                    ' is Decrease. Dropping the suffix leaves 60, which is Ok, so 60 characters
                    ' are returned.
                    result = buildedText(0) & buildedText(1)
                    Select Case TestTitle(result)
                        Case SeoModification.Decrease
                            ' Last resort when prefix+base is still over the limit. For example,
                            ' prefix 40 and base 40 give 80, so only the 40-character base is
                            ' returned, even though it is under the 55-character minimum.
                            result = buildedText(1)
                        Case SeoModification.Increase

                        Case SeoModification.Ok

                    End Select
                Case SeoModification.Increase

                Case SeoModification.Ok

            End Select
            Return result
        End Function

        ''' <summary>
        ''' Vrátí správný SEO titulek z dané locializované mutace
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function GetLocalizedTranslate(text As SortedList(Of Languages, String), language As Languages) As String
            ' Looks up the value for the requested language first. If that is missing, empty or
            ' whitespace, it falls back to the language-neutral _NA entry. A Nothing list, or a
            ' list with neither key, yields an empty string rather than Nothing, so callers can
            ' concatenate the result safely.
            Dim result As String = ""
            If text IsNot Nothing Then
                'Nejprve zkusíme najít text z danou jazykovou mutací
                If text.ContainsKey(language) Then
                    ' A SortedList cannot hold duplicate keys, so First finds the single entry
                    ' that ContainsKey has just confirmed exists. It therefore cannot throw here.
                    result = text.First(Function(x) x.Key = language).Value
                End If

                'Pokud je text prázdný, zkusíme jej hledat v globalií locializaci
                If String.IsNullOrWhiteSpace(result) Then
                    'Zkusíme najít globální mutaci
                    If text.ContainsKey(Languages._NA) Then
                        ' Reached only when the language-specific value was absent or blank. A
                        ' blank _NA value is returned as it stands.
                        result = text.First(Function(x) x.Key = Languages._NA).Value
                    End If
                End If
            End If

            Return result
        End Function

        ''' <summary>
        ''' Vytvoří SEO název obsahu
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function BuildContentTitle(text As String) As String
            ' Pass-through: the text is returned exactly as given, including Nothing. No length
            ' checks or placeholder handling are applied.
            Dim result As String
            result = text
            Return result
        End Function

        ''' <summary>
        ''' Vytvoří SEO perex obsahu
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function BuildPerex(text As String) As String
            ' Pass-through like BuildContentTitle. The perex text is returned unchanged, with no
            ' trimming or length limit.
            Dim result As String
            result = text
            Return result
        End Function

        ''' <summary>
        ''' Vytvoří SEO popis z textu
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function BuildDescription(text As String) As String
            ' Same shortening strategy as BuildTitle, but the length limits come from
            ' TestDescription (120 to 230 characters). Example: prefix 60, base 150 and suffix 40
            ' give 250, which is Decrease. Prefix+base gives 210, which is Ok, so that is
            ' returned. If prefix+base were still over 230, only the base would be returned,
            ' without any further check.
            Dim result As String
            Dim buildedText As String() = SeoSplitText(text)
            result = buildedText(0) & buildedText(1) & buildedText(2)
            Select Case TestDescription(result)
                Case SeoModification.Decrease
                    result = buildedText(0) & buildedText(1)
                    Select Case TestDescription(result)
                        Case SeoModification.Decrease
                            result = buildedText(1)
                        Case SeoModification.Increase

                        Case SeoModification.Ok

                    End Select
                Case SeoModification.Increase

                Case SeoModification.Ok

            End Select
            Return result
        End Function

        ''' <summary>
        ''' Zkontroluje správosti SEO titulku
        ''' </summary>
        ''' <param name="Text"></param>
        ''' <returns></returns>
        Public Function TestTitle(Text As String) As SeoModification
            ' Classifies a title length against an inclusive 55 to 70 character window. For
            ' example, 54 gives Increase, 55 and 70 give Ok, and 71 gives Decrease. Passing
            ' Nothing throws, because Length is read without a null check.
            Dim length As Integer = Text.Length
            If length < 55 Then
                Return SeoModification.Increase
            ElseIf length > 70 Then
                Return SeoModification.Decrease
            Else
                Return SeoModification.Ok
            End If
        End Function

        ''' <summary>
        ''' Zkontroluje správností SEO popiku
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function TestDescription(text As String) As SeoModification
            ' Inclusive window of 120 to 230 characters for descriptions. For example, 119 gives
            ' Increase, 230 gives Ok and 231 gives Decrease. As with TestTitle, Nothing input
            ' throws.
            Dim length As Integer = text.Length
            If length < 120 Then
                Return SeoModification.Increase
            ElseIf length > 230 Then
                Return SeoModification.Decrease
            Else
                Return SeoModification.Ok
            End If
        End Function

#End Region

#Region "Práce s značkovacími elementy"

        ''' <summary>
        ''' Přeložení značkovacích elementů
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function TagDecode(text As String, tags As CurrentLanguageTags, page As String, premium As String) As String
            ' Shortest overload. It supplies an empty title and title2 and forwards to the next
            ' overload. Each overload in this chain adds parameters and passes "" for the ones it
            ' lacks, until the 18-parameter version does the actual work.
            Return TagDecode(text, tags, page, premium, "", "")
        End Function

        ''' <summary>
        ''' Přeložení značkovacích elementů
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function TagDecode(text As String, tags As CurrentLanguageTags, page As String, premium As String, title As String) As String
            ' Adds title. title2 is sent on as "".
            Return TagDecode(text, tags, page, premium, title, "")
        End Function

        ''' <summary>
        ''' Přeložení značkovacích elementů
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function TagDecode(text As String, tags As CurrentLanguageTags, page As String, premium As String, title As String, title2 As String) As String
            ' Supplies "" for code, tecdocCode and dateCreate, then forwards to the nine-parameter
            ' overload.
            Return TagDecode(text, tags, page, premium, title, title2, "", "", "")
        End Function

        ''' <summary>
        ''' Přeložení značkovacích elementů
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function TagDecode(text As String, tags As CurrentLanguageTags, page As String, premium As String, title As String, title2 As String, code As String, tecdocCode As String, dateCreate As String) As String
            ' Inserts "" for tecdocTitle and brand ahead of code, so the positional order matches
            ' the 11-parameter signature.
            Return TagDecode(text, tags, page, premium, title, title2, "", "", code, tecdocCode, dateCreate)
        End Function

        ''' <summary>
        ''' Přeložení značkovacích elementů
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function TagDecode(text As String, tags As CurrentLanguageTags, page As String, premium As String, title As String, title2 As String, tecdocTitle As String, brand As String, code As String, tecdocCode As String, dateCreate As String) As String
            ' Fills manufacturer, model, engine, constructionGroup and pageId with "", keeping
            ' code, tecdocCode and dateCreate in their slots.
            Return TagDecode(text, tags, page, premium, title, title2, tecdocTitle, brand, "", "", "", "", code, tecdocCode, dateCreate, "")
        End Function

        ''' <summary>
        ''' Přeložení značkovacích elementů
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function TagDecode(text As String, tags As CurrentLanguageTags, page As String, premium As String, title As String, title2 As String, tecdocTitle As String, brand As String, manufacturer As String, model As String, engine As String, constructionGroup As String, code As String, tecdocCode As String, dateCreate As String, pageId As String) As String
            ' Last forwarding step. price and note become "" before the full overload is called.
            Return TagDecode(text, tags, page, premium, title, title2, tecdocTitle, brand, manufacturer, model, engine, constructionGroup, "", "", code, tecdocCode, dateCreate, pageId)
        End Function

        ''' <summary>
        ''' Přeložení značkovacích elementů
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function TagDecode(text As String, tags As CurrentLanguageTags, page As String, premium As String, title As String, title2 As String, tecdocTitle As String, brand As String, manufacturer As String, model As String, engine As String, constructionGroup As String, price As String, note As String, code As String, tecdocCode As String, dateCreate As String, pageId As String) As String
            ' Replaces %%name%% placeholders in the text with the given values and the values from
            ' tags. It then removes a fixed set of leftover placeholders, deletes "%%%%" runs and
            ' collapses runs of spaces. Replacement happens in the order written, and a later step
            ' sees the output of earlier ones. A substituted value that itself contains a
            ' placeholder is therefore expanded only if that placeholder's own replacement comes
            ' later. text and tags must not be Nothing. A Nothing value passed to String.Replace
            ' removes its placeholder.
            Dim result As String
            result = ""
            'Přeložení zaměřovačů
            text = text.Replace("%%premium%%", premium)
            ' Placeholders with a numeric suffix do not collide with their base names. For
            ' example, "%%title%%" requires "%%" right after "title", so it does not match inside
            ' "%%title2%%". The same holds for the email, phone, city and sep pairs.
            text = text.Replace("%%eshop%%", tags.Eshop).Replace("%%page%%", page).Replace("%%title%%", title).Replace("%%title2%%", Validate.ToString(title2))
            text = text.Replace("%%email%%", tags.Email).Replace("%%email2%%", tags.Email2).Replace("%%phone%%", tags.Phone).Replace("%%phone2%%", tags.Phone2).Replace("%%street%%", tags.Street).Replace("%%street2%%", tags.Street2).Replace("%%address%%", tags.Address).Replace("%%address2%%", tags.Address2).Replace("%%city%%", tags.City).Replace("%%city2%%", tags.City2).Replace("%%region%%", tags.Region).Replace("%%region2%%", tags.Region2).Replace("%%zipcode%%", tags.ZipCode)
            text = text.Replace("%%sep%%", tags.Sep).Replace("%%sep2%%", tags.Sep2).Replace("%%pageid%%", pageId)
            text = text.Replace("%%brand%%", brand).Replace("%%manufacturer%%", manufacturer).Replace("%%tecdoctitle%%", tecdocTitle).Replace("%%code%%", code).Replace("%%tecdoccode%%", tecdocCode).Replace("%%model%%", model).Replace("%%engine%%", engine).Replace("%%constructiongroup%%", constructionGroup)
            text = text.Replace("%%datecreate%%", dateCreate).Replace("%%price%%", price).Replace("%%note%%", note)
            ' Five free custom variables come from tags.CustomVariable. That object must be
            ' present, or this line throws.
            text = text.Replace("%%var1%%", tags.CustomVariable.Variable1).Replace("%%var2%%", tags.CustomVariable.Variable2).Replace("%%var3%%", tags.CustomVariable.Variable3).Replace("%%var4%%", tags.CustomVariable.Variable4).Replace("%%var5%%", tags.CustomVariable.Variable5)
            ' The current year, month, month name and day come from tags as prepared strings. The
            ' longer name %%currentmonthname%% is not matched by %%currentmonth%%, because their
            ' endings differ.
            text = text.Replace("%%currentyear%%", tags.CurrentYear).Replace("%%currentmonth%%", tags.CurrentMonth).Replace("%%currentmonthname%%", tags.CurrentMonthName).Replace("%%currentday%%", tags.CurrentDay)
            ' Second pass for %%premium%%. It expands occurrences that were carried in by values
            ' substituted on the lines above, for example a title containing %%premium%%.
            text = text.Replace("%%premium%%", premium)
            'Smazáni nepoužitých tagu
            text = text.Replace("%%eshop%%", "").Replace("%%page%%", "").Replace("%%title%%", "").Replace("%%title2%%", "")
            ' The cleanup list is not identical to the substitution list. It does not include
            ' %%street%%, %%street2%% or %%zipcode2%%, so those tags, if carried in by later
            ' values, stay in the output.
            text = text.Replace("%%email%%", "").Replace("%%email2%%", "").Replace("%%phone%%", "").Replace("%%phone2%%", "").Replace("%%address%%", "").Replace("%%address2%%", "").Replace("%%city%%", "").Replace("%%city2%%", "").Replace("%%zipcode%%", "").Replace("%%region%%", "").Replace("%%region2%%", "")
            text = text.Replace("%%sep%%", "").Replace("%%sep2%%", "").Replace("%%pageid%%", "")
            text = text.Replace("%%brand%%", "").Replace("%%manufacturer%%", "").Replace("%%tecdoctitle%%", "").Replace("%%model%%", "").Replace("%%engine%%", "").Replace("%%constructiongroup%%", "")
            ' %%date%% and %%desc%% are never substituted above, so any occurrence in the template
            ' is always deleted here. %%datecreate%% and %%note%% are not part of this list.
            text = text.Replace("%%date%%", "").Replace("%%price%%", "").Replace("%%desc%%", "")
            text = text.Replace("%%var1%%", "").Replace("%%var2%%", "").Replace("%%var3%%", "").Replace("%%var4%%", "").Replace("%%var5%%", "")
            text = text.Replace("%%currentyear%%", "").Replace("%%currentmonth%%", "").Replace("%%currentmonthname%%", "").Replace("%%currentday%%", "")
            'Opravení dvojitého oddělovači %% 
            text = text.Replace("%%%%", "")
            'Opravení dvojitého oddělovače mezery
            text = text.Replace("    ", " ").Replace("   ", " ").Replace("  ", " ")
            result = text
            Return result
        End Function

#End Region

#Region "Ostatní metody"

        ''' <summary>
        ''' Rozdělí text do prefix základ a sufix
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function SeoSplitText(text As String) As String()
            ' Splits a template into the text before the %%prefix%% marker, the base text between
            ' the markers, and the text after the %%sufix%% marker. The constants 10 and 9 are the
            ' lengths of "%%prefix%%" and "%%sufix%%", and 19 is their sum. Only the first
            ' occurrence of each marker is used. Nothing input throws.
            Dim result = New String(3) {}
            If text.Contains("%%prefix%%") And text.Contains("%%sufix%%") Then
                result(0) = text.Substring(0, text.IndexOf("%%prefix%%"))
                ' Example: "A %%prefix%%Brake%%sufix%% B". %%prefix%% starts at index 2 and
                ' %%sufix%% at 17, so the base starts at 12 with length 17-2-10=5, giving "Brake".
                ' %%prefix%% must come before %%sufix%%. Otherwise the computed length is negative
                ' and Substring throws.
                result(1) = text.Substring(text.IndexOf("%%prefix%%") + 10, (text.IndexOf("%%sufix%%") - text.IndexOf("%%prefix%%")) - 10)
                ' The suffix length is derived from the total: 28-19-2-5=2, giving " B" for the
                ' example above. This holds because total = prefix + 10 + base + 9 + suffix.
                result(2) = text.Substring(text.IndexOf("%%sufix%%") + 9, (text.Length - 19) - result(0).Length - result(1).Length)
            ElseIf text.Contains("%%prefix%%") Then
                result(0) = text.Substring(0, text.IndexOf("%%prefix%%"))
                ' With only %%prefix%%, everything after the marker becomes the base and the
                ' suffix is empty. For example, "Buy %%prefix%%Pads" splits into "Buy " and
                ' "Pads".
                result(1) = text.Substring(text.IndexOf("%%prefix%%") + 10, (text.Length - text.IndexOf("%%prefix%%")) - 10)
                result(2) = String.Empty
            ElseIf text.Contains("%%sufix%%") Then
                result(0) = String.Empty
                result(1) = text.Substring(0, text.IndexOf("%%sufix%%"))
                ' With only %%sufix%%, the base ends at the marker and the remaining text after
                ' its nine characters is the suffix. For example, "Pads%%sufix%% | Shop" splits
                ' into "Pads" and " | Shop".
                result(2) = text.Substring(text.IndexOf("%%sufix%%") + 9, (text.Length - 9) - result(1).Length)
            Else
                result(0) = String.Empty
                ' Without markers the whole text is the base. BuildTitle and BuildDescription can
                ' then fall back to slot 1 and still return the full text.
                result(1) = text
                result(2) = String.Empty
            End If
            Return result
        End Function

        ''' <summary>
        ''' Vrácení SEO meta robots tagu pro TecDoc -> kontroluje to, zda se má zobrazit (indexovat)
        ''' a zda se mají sledovat odkazy
        ''' </summary>
        ''' <param name="isPremium"></param>
        ''' <param name="isFollow"></param>
        ''' <param name="isIndexable"></param>
        ''' <returns></returns>
        Public Function GetMetaRobotsTecDoc(isPremium As Boolean, isFollow As Boolean, isIndexable As Boolean, manufactures As Entities.TecDoc.Manufacturers, currentManufacturer As String, currentLanguage As Languages, defaultLanguage As Languages) As String
            ' Parses the manufacturer id and looks it up in the given manufacturer list by ID. A
            ' listed manufacturer keeps the caller's follow and index flags. An unlisted one
            ' forces both to False, so GetMetaRobots emits noindex, nofollow. Convert.ToInt64
            ' throws on non-numeric text and returns 0 for Nothing. A Nothing list throws.
            Dim result As String = ""
            Dim currentManID As Long = Convert.ToInt64(currentManufacturer)
            Dim manufacture As ManufacturerItem = manufactures.Items.FirstOrDefault(Function(x) x.ID = currentManID)
            'Zjistíme, zda je zadaný výrobce zobrazený, tzn nemá z něčeho zákaz..
            If manufacture IsNot Nothing Then
                'Je zobrazený..
                result = GetMetaRobots(isPremium, isFollow, isIndexable, currentLanguage, defaultLanguage)
            Else
                'Není zobrazený..
                result = GetMetaRobots(isPremium, False, False, currentLanguage, defaultLanguage)
            End If
            Return result
        End Function

        ''' <summary>
        ''' Vrácení SEO meta robots tagu pro TecDoc -> kontroluje to, zda se má zobrazit (indexovat)
        ''' a zda se mají sledovat odkazy
        ''' </summary>
        ''' <param name="isPremium"></param>
        ''' <param name="isFollow"></param>
        ''' <param name="isIndexable"></param>
        ''' <returns></returns>
        Public Function GetMetaRobotsTecDoc(isPremium As Boolean, isFollow As Boolean, isIndexable As Boolean, manufactures As Ixleza.ElvaLia.Data.TecDOC.Vehicles.ManufacturerList, currentManufacturer As String, currentLanguage As Languages, defaultLanguage As Languages) As String
            ' Same decision as the overload above, for a vehicle ManufacturerList. Only the
            ' element type of Items differs, which is why the local is declared without an
            ' explicit type.
            Dim result As String = ""
            Dim currentManID As Long = Convert.ToInt64(currentManufacturer)
            Dim manufacture = manufactures.Items.FirstOrDefault(Function(x) x.ID = currentManID)
            'Zjistíme, zda je zadaný výrobce zobrazený, tzn nemá z něčeho zákaz..
            If manufacture IsNot Nothing Then
                'Je zobrazený..
                result = GetMetaRobots(isPremium, isFollow, isIndexable, currentLanguage, defaultLanguage)
            Else
                'Není zobrazený..
                result = GetMetaRobots(isPremium, False, False, currentLanguage, defaultLanguage)
            End If
            Return result
        End Function

        ''' <summary>
        ''' Vrácení SEO meta robots tagu pro TecDoc -> kontroluje to, zda se má zobrazit (indexovat)
        ''' a zda se mají sledovat odkazy
        ''' </summary>
        ''' <param name="isPremium"></param>
        ''' <param name="isFollow"></param>
        ''' <param name="isIndexable"></param>
        ''' <returns></returns>
        Public Function GetMetaRobotsTecDoc(isPremium As Boolean, isFollow As Boolean, isIndexable As Boolean, manufactures As PrefferedItems, currentManufacturer As String, currentLanguage As Languages, defaultLanguage As Languages) As String
            ' Same decision, but matching PrefferedItem.ItemID rather than ID. Only manufacturers
            ' present in the preferred list can be indexed or followed.
            Dim result As String = ""
            Dim currentManID As Long = Convert.ToInt64(currentManufacturer)
            Dim manufacture As PrefferedItem = manufactures.Items.FirstOrDefault(Function(x) x.ItemID = currentManID)
            'Zjistíme, zda je zadaný výrobce zobrazený, tzn nemá z něčeho zákaz..
            If manufacture IsNot Nothing Then
                'Je zobrazený..
                result = GetMetaRobots(isPremium, isFollow, isIndexable, currentLanguage, defaultLanguage)
            Else
                'Není zobrazený..
                result = GetMetaRobots(isPremium, False, False, currentLanguage, defaultLanguage)
            End If
            Return result
        End Function

        ''' <summary>
        ''' Vrácení SEO meta robots tagu -> kontroluje to, zda se má zobrazit (indexovat)
        ''' a zda se mají sledovat odkazy
        ''' </summary>
        ''' <param name="isPremium"></param>
        ''' <param name="isFollow"></param>
        ''' <param name="isIndexable"></param>
        ''' <returns></returns>
        Public Function GetMetaRobots(isPremium As Boolean, isFollow As Boolean, isIndexable As Boolean, currentLanguage As Languages, defaultLanguage As Languages) As String
            ' Index and follow directives are honoured only for premium content shown in the
            ' default language or in the neutral _NA language. Every other combination yields
            ' "noindex, nofollow". Example: premium, current language equals default, isFollow
            ' True, isIndexable False gives content="noindex, follow". The index part always comes
            ' first.
            If isPremium And (currentLanguage = defaultLanguage Or currentLanguage = Languages._NA) Then
                Dim nofollow As String = "nofollow"
                Dim noindex As String = "noindex"
                If isFollow Then
                    nofollow = "follow"
                End If
                If isIndexable Then
                    noindex = "index"
                End If
                Return "<meta name=""robots"" content=""" & noindex & ", " & nofollow & """ />"
            Else
                ' Non-premium content, or a language other than the default or _NA, is always
                ' blocked, whatever isFollow and isIndexable say.
                Return "<meta name=""robots"" content=""noindex, nofollow"" />"
            End If
        End Function

        ''' <summary>
        ''' Vrátí kód pro konverzi Seznamu
        ''' </summary>
        ''' <param name="id">ID obchodu</param>
        ''' <returns></returns>
        Public Function GetSeznamConversionCode(id As String, totalPurchasePrice As Double) As String
            ' Builds the measuring script for the Sklik conversion. id and the price are written
            ' as bare JavaScript expressions, not quoted, so both must be numeric text. The total
            ' is rounded up before formatting. For example, 1234.01 becomes 1235 and is emitted as
            ' "1235".
            Dim result As New StringBuilder
            result.AppendLine("<!-- Měřicí kód Sklik.cz -->")
            result.AppendLine("<script type =""text/javascript"">")
            result.AppendLine("var seznam_cId = " & id & ";")
            result.AppendLine("var seznam_value = " & ToPriceFormat(Math.Ceiling(totalPurchasePrice)) & ";")
            result.AppendLine("</script>")
            result.AppendLine("<script type=""text/javascript"" src=""https://seznam.cz/rs/static/rc.js""></script>")
            Return result.ToString
        End Function

        ''' <summary>
        ''' Vrátí kód pro retargeting konverzi Seznamu
        ''' </summary>
        ''' <param name="retargetingID">ID retargetingu obchodu</param>
        ''' <param name="pageType">Typ stránky</param>
        ''' <param name="itemId">ID produktu</param>
        ''' <param name="category">Kategorii</param>
        ''' <returns></returns>
        Public Function GetSeznamRetargetingCode(retargetingID As String, pageType As String, itemId As String, category As String) As String
            ' Retargeting snippet. The retargeting id is written unquoted. Category, item id and
            ' page type are each emitted as a double-quoted string only when non-blank, so the
            ' tracker sees missing optional values as undefined variables. The values are inserted
            ' verbatim.
            Dim result As New Text.StringBuilder
            result.AppendLine("<script type=""text/javascript"">")
            result.AppendLine("/* <![CDATA[ */")
            result.AppendLine("var seznam_retargetingId=" & retargetingID & ";")
            If Not String.IsNullOrWhiteSpace(category) Then
                result.AppendLine("var seznam_category=""" & category & """;")
            End If
            If Not String.IsNullOrWhiteSpace(itemId) Then
                result.AppendLine("var seznam_itemId=""" & itemId & """;")
            End If
            If Not String.IsNullOrWhiteSpace(pageType) Then
                result.AppendLine("var seznam_pagetype=""" & pageType & """;")
            End If
            result.AppendLine("/* ]]> */")
            result.AppendLine("</script>")
            result.AppendLine("<script type=""text/javascript"" src=""//c.imedia.cz/js/retargeting.js""></script>")
            result.AppendLine("")
            Return result.ToString
        End Function

        ''' <summary>
        ''' Vrátí kód pro konverzi Ceneo
        ''' </summary>
        ''' <param name="id">ID obchodu</param>
        ''' <param name="email">Zákazníkův E-MAIL</param>
        ''' <param name="orderID">ID objednávky</param>
        ''' <param name="basketContent">Položky košíku</param>
        ''' <param name="daysToSend">Počet dní ke zaslání</param>
        ''' <returns></returns>
        Public Function GetCeneoConversionCode(id As String, email As String, orderID As String, basketContent As BasketContent, daysToSend As String)
            ' Emits the transaction script for Ceneo. Product ids are joined with a leading "#"
            ' each, so basket groups 12 and 34 give "#12#34". email and orderID are placed in
            ' single-quoted JavaScript strings, and daysToSend is written unquoted as a number.
            ' Without an As clause the declared return type is Object, although a String is
            ' returned.
            Dim result As New StringBuilder
            result.AppendLine("<script type=""text/javascript"">")
            result.AppendLine("ceneo_client_email = '" & email & "';")
            result.AppendLine("ceneo_order_id = '" & orderID & "';")
            Dim productItems As String = String.Empty
            For Each item In basketContent.Items
                productItems = productItems & "#" & item.GroupID.ToString
            Next
            result.AppendLine("ceneo_shop_product_ids =" & "'" & productItems & "';")
            result.AppendLine("ceneo_work_days_to_send_questionnaire = " & daysToSend & ";")
            result.AppendLine("</script>")
            result.AppendLine("<script type=""text/javascript"" src=""https://ssl.ceneo.pl/transactions/track/v2/script.js?accountGuid=" & id & """>")
            result.AppendLine("</script>")
            Return result.ToString
        End Function

#End Region

#Region "Generování SEO tagů"
#Region "Open graph"
        Public Function GetProductDetailOpenGraphMetaData(siteName As String, title As String, url As String, product As CatalogItem, urlObject As System.Uri, description As String) As String
            Dim result As New System.Text.StringBuilder
            result.AppendLine("<meta property=""og:title"" content=""" & title & """>")
            result.AppendLine("<meta property=""og:site_name"" content=""" & siteName & """>")
            result.AppendLine("<meta property=""og:type"" content=""article"">")
            result.AppendLine("<meta property=""og:url"" content=""" & url & """>")
            If product.Images IsNot Nothing AndAlso product.Images.Count > 0 Then
                result.AppendLine("<meta property=""og:image"" content=""" & product.Images(0).Url & """>")
            Else
                result.AppendLine("<meta property=""og:image"" content=""" & urlObject.AbsoluteUri.Replace(urlObject.PathAndQuery, "") & "/Image.ashx?type=3&id=" & product.GroupID.ToString & """>")
            End If
            result.AppendLine("<meta property=""og:description"" content=""" & Validate.ToString(description) & """>")
            Return result.ToString
        End Function

        ''' <summary>
        ''' Emits only the Open Graph tags whose values are non-blank, so an all-blank call returns
        ''' "". The image is appended to the site root derived from urlObject, so it must be a
        ''' root-relative path such as "/img/a.png".
        ''' </summary>
        Public Function GetBasicOpenGraphMetaData(url As String, type As String, title As String, description As String, image As String, urlObject As System.Uri) As String
            Dim result As New System.Text.StringBuilder
            If Not String.IsNullOrWhiteSpace(url) Then
                result.AppendLine("<meta property=""og:url"" content=""" & url & """ />")
            End If
            If Not String.IsNullOrWhiteSpace(type) Then
                result.AppendLine("<meta property=""og:type"" content=""" & type & """ />")
            End If
            If Not String.IsNullOrWhiteSpace(title) Then
                result.AppendLine("<meta property=""og:title"" content=""" & title & """ />")
            End If
            If Not String.IsNullOrWhiteSpace(description) Then
                result.AppendLine("<meta property=""og:description"" content=""" & Validate.ToString(description) & """ />")
            End If
            If Not String.IsNullOrWhiteSpace(image) Then
                result.AppendLine("<meta property=""og:image"" content=""" & urlObject.AbsoluteUri.Replace(urlObject.PathAndQuery, "") & image & """ />")
            End If
            Return result.ToString
        End Function
#End Region
#Region "Schema"
        Public Function GetSchemaScript(script As String) As String
            Dim result As New System.Text.StringBuilder
            If Not String.IsNullOrWhiteSpace(script) Then
                result.Append("<script type=""application/ld+json"">")
                result.Append("{")
                result.Append("""@context"": ""http://schema.org"",")
                result.Append(script)
                result.Append("}")
                result.Append("</script>")
            End If
            Return result.ToString
        End Function

        ''' <summary>
        ''' Builds a BreadcrumbList. Items with blank Text are skipped, and i counts only the items
        ''' written. Every position except the last uses site root + item.URL. The position equal to
        ''' the total item count uses the full current page URL. Example: three non-blank items
        ''' produce positions 1 and 2 with root-relative links followed by "},", then position 3
        ''' with the absolute page URL and a closing "}".
        ''' </summary>
        Public Function GetSchemaBreadcrumbList(breadcrumbList As Entities.Breadcrumbs, url As System.Uri) As String
            Dim result As New System.Text.StringBuilder
            result.Append("""@type"": ""BreadcrumbList"",")
            result.Append("""itemListElement"":[")
            Dim path As String = url.AbsoluteUri.Replace(url.PathAndQuery, "")
            Dim i As Integer = 1
            For Each item In breadcrumbList.Items
                If Not String.IsNullOrWhiteSpace(item.Text) Then
                    result.Append("{""@type"": ""ListItem"",")
                    result.Append("""position"": " & i.ToString & ",")
                    result.Append("""item"": {")
                    ' i is compared with the full Items.Count, including skipped blank items. The
                    ' switch to the absolute page URL and the omission of the separating comma are
                    ' both tied to that position number.
                    If i <> breadcrumbList.Items.Count Then
                        result.Append("""@id"": """ & path & item.URL & """,")
                    Else
                        result.Append("""@id"": """ & url.AbsoluteUri & """,")
                    End If
                    result.Append("""name"": """ & item.Text & """")
                    result.Append("}")
                    If i <> breadcrumbList.Items.Count Then
                        result.Append("},")
                    Else
                        result.Append("}")
                    End If
                    i = i + 1
                End If
            Next
            result.Append("]")
            Return GetSchemaScript(result.ToString)
        End Function

        ''' <summary>
        ''' Product JSON-LD. It is emitted only when the product has a single Price or a per-product
        ''' price list; otherwise the builder stays empty and GetSchemaScript returns "". The
        ''' description is the short description, or informationDescription if that is blank, with
        ''' double quotes escaped as \" to keep the JSON string intact.
        ''' </summary>
        Public Function GetSchemaProduct(name As String, informationDescription As String, product As CatalogItem, url As String, urlObject As System.Uri, currency As String) As String
            Dim result As New System.Text.StringBuilder
            If product.Price IsNot Nothing Or product.PricesByProductID IsNot Nothing Then
                result.Append("""@type"": ""Product"",")
                result.Append("""name"": """ & Validate.ToString(name) & """,")
                result.Append("""description"": """ & If(String.IsNullOrWhiteSpace(product.ShortDescription), informationDescription.Replace("""", "\"""), product.ShortDescription.Replace("""", "\""")) & """,")
                If product.AllImages IsNot Nothing AndAlso product.AllImages.Count > 0 Then
                    ' Image precedence: the first image served by the local Image.ashx handler,
                    ' made absolute with the site root. Otherwise the first image whose URL
                    ' contains the external image host checked on the next line. Otherwise an
                    ' empty string. The ordering prefers local images.
                    If product.AllImages.Any(Function(x) x.Url.Contains("Image.ashx")) Then
                        result.Append("""image"": """ & urlObject.AbsoluteUri.Replace(urlObject.PathAndQuery, "") & product.AllImages.FirstOrDefault(Function(x) x.Url.Contains("Image.ashx")).Url & """,")
                    Else
                        If product.AllImages.Any(Function(x) x.Url.Contains("https://webservice.tecalliance.services")) Then
                            result.Append("""image"": """ & product.AllImages.FirstOrDefault(Function(x) x.Url.Contains("https://webservice.tecalliance.services")).Url & """,")
                        Else
                            result.Append("""image"": """",")
                        End If
                    End If

                Else
                    result.Append("""image"": """",")
                End If
                ' The rating block is fixed: best 100, one rating, value 100. It does not depend
                ' on the product data.
                result.Append("""aggregateRating"": {")
                result.Append("""@type"": ""AggregateRating"",")
                result.Append("""bestRating"": ""100"",")
                result.Append("""ratingCount"": ""1"",")
                result.Append("""ratingValue"": ""100""")
                result.Append("},")
                result.Append("""url"": """ & url & """,")
                Dim amount As Integer = product.Stocks.MainStock.Amount + product.Stocks.OtherStocksTotalAmount + product.Stocks.DistributionAmount
                Dim aggregatePrinted As Boolean = False
                result.Append("""offers"": {")

                ' Single-price case. It writes one Offer with the ancestor per-piece price with
                ' VAT, the page path and query as url, and a priceValidUntil one year after the
                ' current server time with a UTC offset. Availability follows Stocks.IsOnStock.
                If product.Price IsNot Nothing And product.PricesByProductID Is Nothing Then
                    result.Append("""@type"": ""Offer"",")
                    result.Append("""price"": """ & ToPriceFormat(product.Price.AncestorPerPiecePurchaseWithVATInCurrency) & """,")
                    ' PathAndQuery does not normally contain the absolute URI, so this Replace
                    ' leaves the relative path, for example "/cs/p?x=1".
                    result.Append("""url"": """ & urlObject.PathAndQuery.Replace(urlObject.AbsoluteUri, "") & """,")
                    result.Append("""priceValidUntil"": """ & Date.Now.AddYears(1).ToString("yyyy-MM-ddTHH:mm:sszzz") & """,")
                    If product.Stocks.IsOnStock Then
                        result.Append("""availability"": ""http://schema.org/InStock"",")
                    Else
                        result.Append("""availability"": ""http://schema.org/OutOfStock"",")
                    End If
                    result.Append("""priceCurrency"": """ & currency & """")
                    aggregatePrinted = True
                End If
                ' Per-product pricing. An empty list aborts the whole method with String.Empty,
                ' skipping the script wrapper.
                If product.PricesByProductID IsNot Nothing Then
                    If product.PricesByProductID.Count = 0 Then
                        Return String.Empty
                    End If
                    ' More than one delivery-time group becomes an AggregateOffer. HighestPrice
                    ' and LowestPrice give the range, and the group count gives offerCount. For
                    ' example, three groups give offerCount "3".
                    If product.DeliveryTimesGrouped.Count > 1 Then
                        result.Append("""@type"": ""AggregateOffer"",")
                        result.Append("""highPrice"": """ & ToPriceFormat(product.HighestPrice.AncestorPerPiecePurchaseWithVATInCurrency) & """,")
                        result.Append("""lowPrice"": """ & ToPriceFormat(product.LowestPrice.AncestorPerPiecePurchaseWithVATInCurrency) & """,")
                        If product.Stocks.IsOnStock Then
                            result.Append("""availability"": ""http://schema.org/InStock"",")
                        Else
                            result.Append("""availability"": ""http://schema.org/OutOfStock"",")
                        End If
                        result.Append("""offerCount"": """ & product.DeliveryTimesGrouped.Count.ToString & """,")
                        result.Append("""priceCurrency"": """ & currency & """")
                    Else
                        ' With a single delivery-time group, a plain Offer is written using
                        ' HighestPrice. Its fields mirror the single-price branch above.
                        If Not aggregatePrinted Then
                            result.Append("""@type"": ""Offer"",")
                            result.Append("""price"": """ & ToPriceFormat(product.HighestPrice.AncestorPerPiecePurchaseWithVATInCurrency) & """,")
                            result.Append("""url"": """ & urlObject.PathAndQuery.Replace(urlObject.AbsoluteUri, "") & """,")
                            result.Append("""priceValidUntil"": """ & Date.Now.AddYears(1).ToString("yyyy-MM-ddTHH:mm:sszzz") & """,")
                            If product.Stocks.IsOnStock Then
                                result.Append("""availability"": ""http://schema.org/InStock"",")
                            Else
                                result.Append("""availability"": ""http://schema.org/OutOfStock"",")
                            End If
                            result.Append("""priceCurrency"": """ & currency & """")
                        End If
                    End If
                End If
                ' Closes the offers object. sku uses GroupCode. mpn uses TecDocItem.Code when that
                ' is non-blank, falling back to GroupCode. The final manufacturer member has no
                ' trailing comma, so the JSON closes cleanly.
                result.Append("},")
                result.Append("""sku"": """ & Validate.ToString(product.GroupCode) & """,")
                result.Append("""mpn"": """ & If(String.IsNullOrWhiteSpace(product.TecDocItem.Code), Validate.ToString(product.GroupCode), Validate.ToString(product.TecDocItem.Code)) & """,")
                result.Append("""brand"": """ & Validate.ToString(product.Manufacturer) & """,")
                result.Append("""manufacturer"": """ & Validate.ToString(product.Manufacturer) & """")

            End If
            Return GetSchemaScript(result.ToString)
        End Function

        ''' <summary>
        ''' LocalBusiness JSON-LD. A PostalAddress is added only when city, street and zip code are
        ''' all non-blank; region is optional inside it. Each optional member carries its own
        ''' trailing comma, and the fixed image member comes last with no comma, so any subset stays
        ''' valid JSON. The logo path is fixed relative to the site root.
        ''' </summary>
        Public Function GetSchemaLocalBussiness(url As System.Uri, name As String, description As String, email As String, telephone As String, vatID As String, street As String, city As String, region As String, zipCode As String) As String
            Dim result As New System.Text.StringBuilder
            result.Append("""@type"": ""LocalBusiness"",")
            If Not String.IsNullOrWhiteSpace(city) And Not String.IsNullOrWhiteSpace(street) And Not String.IsNullOrWhiteSpace(zipCode) Then
                result.Append("""address"": {")
                result.Append("""@type"": ""PostalAddress"",")
                result.Append("""addressLocality"": """ & city & """,")
                If Not String.IsNullOrWhiteSpace(region) Then
                    result.Append("""addressRegion"": """ & region & """,")
                End If
                result.Append("""streetAddress"": """ & street & """,")
                result.Append("""postalCode"": """ & zipCode & """")
                result.Append("},")
            End If
            result.Append("""name"": """ & name & """,")
            result.Append("""priceRange"": ""$$$$$"",")
            If Not String.IsNullOrWhiteSpace(email) Then
                result.Append("""email"": """ & email & """,")
            End If
            If Not String.IsNullOrWhiteSpace(telephone) Then
                result.Append("""telephone"": """ & telephone & """,")
            End If
            If Not String.IsNullOrWhiteSpace(vatID) Then
                result.Append("""vatID"": """ & vatID & """,")
            End If
            If Not String.IsNullOrWhiteSpace(description) Then
                result.Append("""description"": """ & description & """,")
            End If
            Dim path As String = url.AbsoluteUri.Replace(url.PathAndQuery, "")
            result.Append("""image"": """ & path & "/App_Themes/Default/Images/logo.png""")
            Return GetSchemaScript(result.ToString)
        End Function
#End Region
#Region "Google tag manager"
        ''' <summary>
        ''' Flat holder for the product fields that GetGTMProductData serialises into Google Tag
        ''' Manager product data. Three constructors fill it from a catalog item, from a catalog
        ''' item with explicit position and quantity, or from a basket item. A Position of 0 lets
        ''' the serialiser use the item's list index instead.
        ''' </summary>
        Public Class GTMProductObj
            Public Name As String
            Public ID As String
            Public Price As Double
            Public Brand As String
            Public Category As String
            Public List As String
            Public Quantity As Double
            Public Volume As String
            Public Description As String
            Public DeliveryTime As String
            Public AmountInStock As Integer
            Public Position As Integer

            ''' <summary>
            ''' Catalog-item constructor used for impressions and detail views. Price starts from
            ''' LowestPrice and is overwritten by Price when present, so the single price wins.
            ''' Stock is the sum of main, other and distribution amounts. Quantity is fixed at 1.
            ''' Unlike the next constructor, it reads product.SEO without a null check.
            ''' </summary>
            Sub New(product As CatalogItem, name As String, category As String, productList As String, isProductVolumeFromIdentifierAEnabled As Boolean)
                Dim price As Double = 0
                Dim amountInStock As Integer = 0
                If product.LowestPrice IsNot Nothing Then price = product.LowestPrice.AncestorPerPiecePurchaseInCurrency
                If product.Price IsNot Nothing Then price = product.Price.AncestorPerPiecePurchaseInCurrency
                If product.Stocks IsNot Nothing Then amountInStock = product.Stocks.MainStock.Amount + product.Stocks.OtherStocksTotalAmount + product.Stocks.DistributionAmount
                Me.Name = name
                Me.ID = product.GroupID.ToString
                Me.Price = price
                Me.Brand = product.Manufacturer
                Me.List = productList
                Me.Quantity = 1
                If isProductVolumeFromIdentifierAEnabled And Not String.IsNullOrWhiteSpace(product.IdentifierA) Then
                    ' Volume is the product's IdentifierA with commas turned into dots, so "0,5"
                    ' becomes "0.5". The serialiser writes Volume unquoted as a JavaScript number.
                    ' When the feature is off or IdentifierA is blank, the Integer 1 is stored,
                    ' becoming "1" through implicit conversion.
                    Me.Volume = Validate.ToString(product.IdentifierA).Replace(",", ".")
                Else
                    Me.Volume = 1
                End If
                Me.Category = If(String.IsNullOrWhiteSpace(product.SEO.GTMProductCategory), category, product.SEO.GTMProductCategory)
                If Not String.IsNullOrWhiteSpace(product.ShortDescription) Then
                    ' The short description is cut to at most 250 characters before line breaks
                    ' are replaced. CR is replaced first, so a CRLF pair ends up as two spaces and
                    ' the later vbCrLf replacement finds nothing.
                    If product.ShortDescription.Length > 250 Then
                        Me.Description = product.ShortDescription.Substring(0, 250)
                    Else
                        Me.Description = product.ShortDescription
                    End If
                    Me.Description = Validate.ToString(Me.Description.Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbCrLf, " "))
                End If
                Me.DeliveryTime = product.GTMDeliveryTimeHoursToDelivery
                Me.AmountInStock = amountInStock
            End Sub

            ''' <summary>
            ''' Constructor used for cart add and remove. Position is kept only if positive;
            ''' otherwise 0 means "use list index". quantity is stored as given, and GetGTMAddToCart
            ''' passes -1 as a marker that the serialiser turns into a runtime amountValue. SEO is
            ''' checked for Nothing before its category and delivery time are read. The delivery
            ''' time comes from SEO when present, else from the product.
            ''' </summary>
            Sub New(product As CatalogItem, name As String, category As String, productList As String, isProductVolumeFromIdentifierAEnabled As Boolean, position As Integer, quantity As Double)
                Dim price As Double = 0
                Dim amountInStock As Integer = 0
                If product.LowestPrice IsNot Nothing Then price = product.LowestPrice.AncestorPerPiecePurchaseInCurrency
                If product.Price IsNot Nothing Then price = product.Price.AncestorPerPiecePurchaseInCurrency
                If product.Stocks IsNot Nothing Then amountInStock = product.Stocks.MainStock.Amount + product.Stocks.OtherStocksTotalAmount + product.Stocks.DistributionAmount
                Me.Name = name
                Me.ID = product.GroupID.ToString
                Me.Price = price
                Me.Brand = product.Manufacturer
                Me.List = productList
                If position > 0 Then
                    Me.Position = position
                Else
                    Me.Position = 0
                End If
                Me.Quantity = quantity
                If isProductVolumeFromIdentifierAEnabled And Not String.IsNullOrWhiteSpace(product.IdentifierA) Then
                    Me.Volume = Validate.ToString(product.IdentifierA).Replace(",", ".")
                Else
                    Me.Volume = 1
                End If
                If product.SEO IsNot Nothing Then
                    If product.SEO.GTMProductCategory IsNot Nothing Then
                        Me.Category = If(String.IsNullOrWhiteSpace(product.SEO.GTMProductCategory), category, product.SEO.GTMProductCategory)
                    Else
                        Me.Category = category
                    End If
                Else
                    Me.Category = category
                End If
                If Not String.IsNullOrWhiteSpace(product.ShortDescription) Then
                    If product.ShortDescription.Length > 250 Then
                        Me.Description = product.ShortDescription.Substring(0, 250)
                    Else
                        Me.Description = product.ShortDescription
                    End If
                    Me.Description = Validate.ToString(Me.Description.Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbCrLf, " "))
                End If
                If product.SEO IsNot Nothing Then
                    Me.DeliveryTime = product.SEO.GTMDeliveryTimeHoursToDelivery
                Else
                    Me.DeliveryTime = product.GTMDeliveryTimeHoursToDelivery
                End If

                Me.AmountInStock = amountInStock
            End Sub

            ''' <summary>
            ''' Basket-item constructor used at checkout and purchase. The category argument is not
            ''' used: Category is taken from CategorySearchedFor. Quantity is the basket amount, or
            ''' 1 when the amount is zero or negative. Description is always empty. Stock comes
            ''' straight from AmountOnStock.
            ''' </summary>
            Sub New(product As BasketContentItem, name As String, category As String, productList As String, isProductVolumeFromIdentifierAEnabled As Boolean)
                Dim price As Double = 0
                Dim amountInStock As Integer = 0
                If product.Price IsNot Nothing Then price = product.Price.AncestorPerPiecePurchaseInCurrency
                amountInStock = product.AmountOnStock
                Me.Name = name
                Me.ID = product.GroupID.ToString
                Me.Price = price
                Me.Brand = product.Manufacturer
                Me.List = productList
                If product.Amount > 0 Then
                    Me.Quantity = product.Amount
                Else
                    Me.Quantity = 1
                End If
                If isProductVolumeFromIdentifierAEnabled And Not String.IsNullOrWhiteSpace(product.IdentifierA) Then
                    Me.Volume = Validate.ToString(product.IdentifierA).Replace(",", ".")
                Else
                    Me.Volume = 1
                End If
                Me.Category = product.CategorySearchedFor
                Me.Description = String.Empty
                Me.DeliveryTime = product.DeliveryTimeHoursToDelivery
                Me.AmountInStock = amountInStock
            End Sub
        End Class

        Public Function GetGTMProductObject() As GTMProductObj

        End Function

        ''' <summary>
        ''' Turns a Double into a JavaScript or JSON number literal. Double.ToString uses the
        ''' current culture, so spaces are removed and a decimal comma becomes a dot. For example,
        ''' 1234.5 under a comma-decimal culture gives "1234,5" and then "1234.5".
        ''' </summary>
        Public Function ToPriceFormat(price As Double) As String
            Return price.ToString.Replace(" ", "").Replace(",", ".")
        End Function

        ''' <summary>
        ''' Produces a JavaScript value: the bare keyword undefined for blank input, otherwise the
        ''' value inside single quotes exactly as given.
        ''' </summary>
        Public Function GetGTMStringValue(value As String) As String
            If String.IsNullOrWhiteSpace(value) Then
                Return "undefined"
            Else
                Return "'" & value & "'"
            End If
        End Function

        ''' <summary>
        ''' Serialises products as a 'productData' array member. The fragment ends with "]," so the
        ''' caller must append at least one more member. productPosition is the item's own Position
        ''' when positive, else its 1-based index. A comma separates items, and none follows the
        ''' last.
        ''' </summary>
        Public Function GetGTMProductData(products As List(Of GTMProductObj), isDynamicQuantityEnabled As Boolean, isForChangeAmountEvent As Boolean) As String
            Dim result As New StringBuilder
            'Produkty
            result.Append("'productData' : [")
            Dim position As Integer = 1
            Dim quantityValue As String = ""
            Dim eventvalue As Integer = 0
            For Each productItem In products
                result.Append("{'productName' : '" & Validate.ToString(productItem.Name) & "',")
                result.Append("'productID' : '" & productItem.ID.ToString & "',")
                result.Append("'productPrice' : " & ToPriceFormat(productItem.Price) & ",")
                result.Append("'productBrand' : '" & Validate.ToString(productItem.Brand) & "',")
                result.Append("'productCategory' : '" & Validate.ToString(productItem.Category) & "',")
                result.Append("'productList' : '" & Validate.ToString(productItem.List) & "',")
                result.Append("'productPosition' : '" & If(productItem.Position > 0, productItem.Position.ToString, position.ToString) & "',")
                ' Quantity -1 is a marker. It emits ''+ amountValue +'', so the surrounding
                ' JavaScript concatenates a runtime variable named amountValue, which must be in
                ' scope where the code runs. Any other quantity is written as its text form.
                result.Append("'productQuantity' : '" & If(productItem.Quantity = -1, "'+ amountValue +'", productItem.Quantity.ToString) & "',")
                If isForChangeAmountEvent Then
                    ' Volume is written unquoted in both branches, so it must already be valid
                    ' numeric text.
                    result.Append("'productVolume' : " & productItem.Volume.ToString & ",")
                Else
                    result.Append("'productVolume' : " & productItem.Volume.ToString & ",")
                End If
                result.Append("'productDescription' : '" & Validate.ToString(productItem.Description) & "',")
                result.Append("'deliveryTime' : '" & productItem.DeliveryTime & "',")
                result.Append("'amountInStock' : '" & productItem.AmountInStock.ToString & "'}")
                If position <> products.Count Then
                    result.Append(",")
                End If
                position = position + 1
            Next
            result.Append("],")
            Return result.ToString
        End Function

        ''' <summary>
        ''' Wraps comma-separated members in window.dataLayer.push({...}), optionally inside a
        ''' script element. Blank code returns "", so an empty event is never pushed. The event
        ''' builders below choose isScript depending on whether their output is embedded into an
        ''' existing script.
        ''' </summary>
        Public Function GetGTMEventBeginCode(code As String, isScript As Boolean) As String
            Dim result As New StringBuilder
            If Not String.IsNullOrWhiteSpace(code) Then
                If isScript Then
                    result.Append("<script>")
                End If
                result.Append("window.dataLayer.push({")
                result.Append(code)
                result.Append("});")
                If isScript Then
                    result.Append("</script>")
                End If
            End If
            Return result.ToString
        End Function

        ''' <summary>
        ''' Wraps code in a localStorage guard so a conversion fires once per transaction in that
        ''' browser. The key is "ObjId" plus the service name, for example ObjIdGA. The code runs
        ''' only when that key is missing or holds a different transaction id, and the new id is
        ''' stored before the code runs. The doubled braces in the format string produce literal {
        ''' in the output.
        ''' </summary>
        Public Function GetEventConversionCodeProtection(service As String, code As String, transactionID As String, isScript As Boolean) As String
            Dim result As New StringBuilder
            If Not String.IsNullOrWhiteSpace(code) Then
                If isScript Then
                    result.Append("<script>")
                End If
                result.Append(String.Format("if(localStorage.getItem('ObjId{0}') === null || localStorage.getItem('ObjId{1}') !== '{2}'){{", service, service, transactionID))
                result.Append(String.Format("localStorage.setItem('ObjId{0}','{1}');", service, transactionID))
                result.Append(code)
                result.Append("}")
                If isScript Then
                    result.Append("</script>")
                End If
            End If
            Return result.ToString
        End Function

        ''' <summary>
        ''' Page-view event. The breadcrumb becomes a single object inside an array, with keys
        ''' level1 to levelN. For example, ["Home","Brakes"] gives [{'level1' : 'Home','level2' :
        ''' 'Brakes'}]. Optional article fields go through GetGTMStringValue and become undefined
        ''' when blank. userID is written unquoted. The result is wrapped in a script element.
        ''' </summary>
        Public Function GetGTMPageViewEvent(userSettings As UserSettings, language As String, breadcrumb As List(Of String), pageCategory As String, datePublished As String, dateLastModified As String, authorName As String, authorImage As String, articleHeadLine As String, articleSubHeadline As String, articleImage As List(Of String), articleDescription As String) As String
            Dim result As New StringBuilder
            result.Append("'event' : 'pageview',")
            If breadcrumb IsNot Nothing Then
                result.Append("'breadcrumb' : [{")
                For a = 0 To breadcrumb.Count - 1
                    If a = breadcrumb.Count - 1 Then
                        result.Append(String.Format("'level{0}' : '{1}'", a + 1, breadcrumb(a)))
                    Else
                        result.Append(String.Format("'level{0}' : '{1}',", a + 1, breadcrumb(a)))
                    End If
                Next
                result.Append("}],")
            End If
            result.Append("'language' : '" & language & "',")
            result.Append(String.Format("'userID' : {0},", userSettings.ID))
            result.Append(String.Format("'registrationDate' : '{0}',", userSettings.RegistrationDateTime))
            result.Append(String.Format("'pageCategory' : '{0}',", Validate.ToString(pageCategory)))
            result.Append(String.Format("'datePublished' : {0},", GetGTMStringValue(datePublished)))
            result.Append(String.Format("'dateLastModified' : {0},", GetGTMStringValue(dateLastModified)))
            result.Append(String.Format("'authorName' : {0},", GetGTMStringValue(authorName)))
            result.Append(String.Format("'authorImage' : {0},", GetGTMStringValue(authorImage)))
            result.Append(String.Format("'articleHeadline' : '{0}',", Validate.ToString(articleHeadLine)))
            result.Append(String.Format("'articleSubHeadline' : {0},", GetGTMStringValue(articleSubHeadline)))
            If articleImage IsNot Nothing Then
                result.Append("'articleImage' : [{")
                ' Only the first three images are used. Each key embeds its own index, so three
                ' images give the keys '1x10', '4x31' and '16x92'. Any further images are ignored.
                For a = 0 To articleImage.Count - 1
                    If a = 0 Then
                        result.Append(String.Format("'1x1{0}' : '{1}'", a, articleImage(a)))
                    End If
                    If a = 1 Then
                        result.Append(String.Format(",'4x3{0}' : '{1}'", a, articleImage(a)))
                    End If
                    If a = 2 Then
                        result.Append(String.Format(",'16x9{0}' : '{1}'", a, articleImage(a)))
                    End If
                Next
                result.Append("}],")
            End If
            result.Append(String.Format("'articleDescription' : {0}", GetGTMStringValue(articleDescription)))
            Return GetGTMEventBeginCode(result.ToString, True)
        End Function

        ''' <summary>
        ''' Product-impression event for a list. The event is built only when products is non-empty;
        ''' otherwise an empty string reaches GetGTMEventBeginCode, which returns "". Each name is
        ''' Name, optionally AdditionalName, then Manufacturer and GroupCode separated by spaces.
        ''' For example, "Filter ACME F1" is produced with long names off.
        ''' </summary>
        Public Function GetGTMProductImpressionEvent(userSettings As UserSettings, language As String, pageCategory As String, productList As String, productCategory As String, products As List(Of CatalogItem), showLongProductNamesInList As Boolean, currencyCode As String, isProductVolumeFromIdentifierAEnabled As Boolean) As String
            Dim result As New StringBuilder
            If products.Count > 0 Then
                Dim manufacturerItems As New List(Of GTMProductObj)
                For Each productItem In products
                    Dim productName As String = productItem.Name & If(showLongProductNamesInList, " " & productItem.AdditionalName, "") & " " & productItem.Manufacturer & " " & productItem.GroupCode
                    Dim gtmProduct As New GTMProductObj(productItem, productName, productCategory, productList, isProductVolumeFromIdentifierAEnabled)
                    manufacturerItems.Add(gtmProduct)
                Next
                result.Append("'event' : 'ee-productImpression',")
                result.Append("'eventCategory' : 'ecommerce',")
                result.Append("'eventAction' : 'impression',")
                result.Append("'eventLabel' : window.location,")
                result.Append("'eventNonInteraction' : true,")
                result.Append("'eventValue' : undefined,")
                result.Append("'eventLabel' : window.location,")
                result.Append(String.Format("'currencyCode' : '{0}',", currencyCode))
                result.Append(GetGTMProductData(manufacturerItems, False, False))
                result.Append(String.Format("'userID' : {0},", userSettings.ID))
                result.Append(String.Format("'registrationDate' : '{0}',", userSettings.RegistrationDateTime))
                result.Append(String.Format("'language' : '{0}',", language))
                result.Append(String.Format("'pageCategory' : '{0}'", pageCategory))
            End If
            Return GetGTMEventBeginCode(result.ToString, True)
        End Function

        ''' <summary>
        ''' Product-detail event. One GTMProductObj is built and its price is also used as
        ''' eventValue. It is serialised as a single-element productData array and wrapped in a
        ''' script element.
        ''' </summary>
        Public Function GetGTMProductDetailEvent(userSettings As UserSettings, language As String, productName As String, pageCategory As String, productList As String, productCategory As String, product As CatalogItem, currencyCode As String, isProductVolumeFromIdentifierAEnabled As Boolean) As String
            Dim result As New StringBuilder
            Dim gtmProduct As New GTMProductObj(product, productName, productCategory, productList, isProductVolumeFromIdentifierAEnabled)
            result.Append("'event' : 'ee-productDetail',")
            result.Append("'eventCategory' : 'ecommerce',")
            result.Append("'eventAction' : 'detail',")
            result.Append("'eventLabel' : '" & Validate.ToString(gtmProduct.Name) & "',")
            result.Append("'eventNonInteraction' : false,")
            result.Append("'eventValue' : " & ToPriceFormat(gtmProduct.Price) & ",")
            result.Append("'currencyCode' : '" & currencyCode & "',")
            Dim productItems As New List(Of GTMProductObj)
            productItems.Add(gtmProduct)
            result.Append(GetGTMProductData(productItems, False, False))
            result.Append(String.Format("'userID' : {0},", userSettings.ID))
            result.Append(String.Format("'registrationDate' : '{0}',", userSettings.RegistrationDateTime))
            result.Append("'language' : '" & language & "',")
            result.Append("'pageCategory' : '" & pageCategory & "'")

            Return GetGTMEventBeginCode(result.ToString, True)
        End Function

        ''' <summary>
        ''' Add-to-cart event. Quantity -1 makes productData read the JavaScript variable
        ''' amountValue at run time. isScript is False, so the push statement is meant to be
        ''' inserted into a script that defines amountValue, typically a click handler.
        ''' </summary>
        Public Function GetGTMAddToCart(userSettings As UserSettings, language As String, productName As String, pageCategory As String, productList As String, productCategory As String, product As CatalogItem, position As Integer, currencyCode As String, isProductVolumeFromIdentifierAEnabled As Boolean, isForChangeAmountEvent As Boolean) As String
            Dim result As New StringBuilder
            Dim gtmProduct As New GTMProductObj(product, productName, productCategory, productList, isProductVolumeFromIdentifierAEnabled, position, -1)
            result.Append("'event' : 'ee-addToCart',")
            result.Append("'eventCategory' : 'ecommerce',")
            result.Append("'eventAction' : 'cart-add',")
            result.Append(String.Format("'eventLabel' : '{0}',", Validate.ToString(gtmProduct.Name)))
            result.Append("'eventNonInteraction' : false,")
            result.Append(String.Format("'eventValue' : {0},", ToPriceFormat(gtmProduct.Price)))
            result.Append("'currencyCode' : '" & currencyCode & "',")
            Dim productItems As New List(Of GTMProductObj)
            productItems.Add(gtmProduct)
            result.Append(GetGTMProductData(productItems, True, isForChangeAmountEvent))
            result.Append(String.Format("'userID' : {0},", userSettings.ID))
            result.Append(String.Format("'registrationDate' : '{0}',", userSettings.RegistrationDateTime))
            result.Append(String.Format("'language' : '{0}',", language))
            result.Append(String.Format("'pageCategory' : '{0}'", pageCategory))
            Return GetGTMEventBeginCode(result.ToString, False)
        End Function

        ''' <summary>
        ''' Remove-from-cart event. Here the removed amount is passed explicitly as quantity. Like
        ''' add-to-cart, it is returned without script tags for embedding in existing script.
        ''' </summary>
        Public Function GetGTMRemoveFromCart(userSettings As UserSettings, language As String, productName As String, pageCategory As String, productList As String, productCategory As String, product As CatalogItem, position As Integer, currencyCode As String, isProductVolumeFromIdentifierAEnabled As Boolean, amount As Double, isForChangeAmountEvent As Boolean) As String
            Dim result As New StringBuilder
            Dim gtmProduct As New GTMProductObj(product, productName, productCategory, productList, isProductVolumeFromIdentifierAEnabled, position, amount)
            result.Append("'event' : 'ee-removeFromCart',")
            result.Append("'eventCategory' : 'ecommerce',")
            result.Append("'eventAction' : 'cart-remove',")
            result.Append(String.Format("'eventLabel' : '{0}',", Validate.ToString(gtmProduct.Name)))
            result.Append("'eventNonInteraction' : false,")
            result.Append(String.Format("'eventValue' : {0},", ToPriceFormat(gtmProduct.Price)))
            result.Append(String.Format("'currencyCode' : '{0}',", currencyCode))
            Dim productItems As New List(Of GTMProductObj)
            productItems.Add(gtmProduct)
            result.Append(GetGTMProductData(productItems, False, isForChangeAmountEvent))
            result.Append(String.Format("'userID' : {0},", userSettings.ID))
            result.Append(String.Format("'registrationDate' : '{0}',", userSettings.RegistrationDateTime))
            result.Append(String.Format("'language' : '{0}',", language))
            result.Append(String.Format("'pageCategory' : '{0}'", pageCategory))
            Return GetGTMEventBeginCode(result.ToString, False)
        End Function

        ''' <summary>
        ''' Checkout event built from basket items. Through the basket-item constructor, both
        ''' productList and productCategory end up as CategorySearchedFor. checkoutStep is written
        ''' unquoted as a number. customerType is "retail" when customerType is blank and
        ''' "corporate" for any non-blank value.
        ''' </summary>
        Public Function GetGTMCheckoutEvent(userSettings As UserSettings, language As String, pageCategory As String, customerType As String, transactionRevenue As Double, checkoutStep As String, products As List(Of BasketContentItem), paymentOption As String, shippingOption As String, currencyCode As String, isProductVolumeFromIdentifierAEnabled As Boolean) As String
            Dim result As New StringBuilder
            Dim manufacturerItems As New List(Of GTMProductObj)
            For Each productItem In products
                Dim productName As String = productItem.Name & " " & productItem.Manufacturer & " " & productItem.GroupCode
                Dim gtmProduct As New GTMProductObj(productItem, productItem.Name, productItem.PageCategory, productItem.CategorySearchedFor, isProductVolumeFromIdentifierAEnabled)
                manufacturerItems.Add(gtmProduct)
            Next
            result.Append("'event' : 'ee-checkout',")
            result.Append("'eventCategory' : 'ecommerce',")
            result.Append("'eventAction' : 'checkout',")
            result.Append(String.Format("'eventLabel' : {0},", checkoutStep))
            result.Append("'eventNonInteraction' : false,")
            result.Append(String.Format("'eventValue' : {0},", ToPriceFormat(transactionRevenue)))
            result.Append(String.Format("'currencyCode' : '{0}',", currencyCode))
            result.Append(GetGTMProductData(manufacturerItems, False, False))
            result.Append(String.Format("'checkoutStep' : {0},", checkoutStep))
            result.Append(String.Format("'paymentOption' : {0},", If(String.IsNullOrWhiteSpace(paymentOption), "undefined", "'" & paymentOption & "'")))
            result.Append(String.Format("'shippingOption' : {0},", If(String.IsNullOrWhiteSpace(shippingOption), "undefined", "'" & shippingOption & "'")))
            result.Append(String.Format("'customerType' : '{0}',", If(String.IsNullOrWhiteSpace(customerType), "retail", "corporate")))
            result.Append(String.Format("'userID' : {0},", userSettings.ID))
            result.Append(String.Format("'registrationDate' : '{0}',", userSettings.RegistrationDateTime))
            result.Append(String.Format("'language' : '{0}',", language))
            result.Append(String.Format("'pageCategory' : '{0}'", pageCategory))

            Return GetGTMEventBeginCode(result.ToString, True)
        End Function

        ''' <summary>
        ''' Purchase event. Tax is the basket total with VAT minus the total without VAT; for
        ''' example, 1210 minus 1000 gives 210. Revenue is the products-only total, and shipping is
        ''' the services total. Customer, contact and billing address strings are
        ''' JavaScript-string-encoded. The push is built here rather than through
        ''' GetGTMEventBeginCode so it can be wrapped in the one-shot guard keyed by transactionID,
        ''' inside a script element.
        ''' </summary>
        Public Function GetGTMPurchaseEvent(userSettings As UserSettings, language As String, pageCategory As String, basketContent As BasketContent, transactionID As String, checkoutStep As String, shippingOption As String, affiliation As String, isProductVolumeFromIdentifierAEnabled As Boolean) As String
            Dim orderSettings As OrderSettings = userSettings.OrderSettings
            Dim result As New StringBuilder
            Dim manufacturerItems As New List(Of GTMProductObj)
            For Each productItem In basketContent.Items
                Dim productName As String = productItem.Name & " " & productItem.Manufacturer & " " & productItem.GroupCode
                Dim gtmProduct As New GTMProductObj(productItem, productItem.Name, productItem.PageCategory, productItem.CategorySearchedFor, isProductVolumeFromIdentifierAEnabled)
                manufacturerItems.Add(gtmProduct)
            Next

            Dim transactionTax As Double = basketContent.TotalPurchasePriceWithVAT - basketContent.TotalPurchasePrice
            result.Append("window.dataLayer.push({")
            result.Append("'event' : 'ee-purchase',")
            result.Append("'eventCategory' : 'ecommerce',")
            result.Append("'eventAction' : 'checkout',")
            result.Append(String.Format("'eventLabel' : '{0}',", transactionID))
            result.Append("'eventNonInteraction' : false,")
            result.Append(String.Format("'eventValue' : {0},", ToPriceFormat(basketContent.TotalProductPurchasePrice)))
            result.Append(String.Format("'currencyCode' : '{0}',", orderSettings.CurrencyCode))
            result.Append("'transactionData' : [{")
            result.Append(String.Format("'transactionID' : '{0}',", transactionID))
            result.Append(String.Format("'transactionRevenue' : {0},", ToPriceFormat(basketContent.TotalProductPurchasePrice)))
            result.Append(String.Format("'transactionTax' : {0},", ToPriceFormat(transactionTax)))
            result.Append(String.Format("'transactionShipping' : {0},", ToPriceFormat(basketContent.TotalServicePurchasePrice)))
            result.Append("'transactionCoupon' : undefined,")
            result.Append(String.Format("'transactionAffiliation' :   {0},", If(String.IsNullOrWhiteSpace(affiliation), "undefined", "'" & affiliation & "'")))
            result.Append(String.Format("'transactionProductAmount' : {0}", basketContent.ProductItemsCount))
            result.Append(" }],")
            result.Append(GetGTMProductData(manufacturerItems, False, False))
            result.Append(String.Format("'checkoutStep' : {0},", checkoutStep))
            result.Append(String.Format("'paymentOption' : {0},", If(String.IsNullOrWhiteSpace(orderSettings.PaymentSubTypeName), "undefined", "'" & orderSettings.PaymentSubTypeName & "'")))
            result.Append(String.Format("'shippingOption' : {0},", If(String.IsNullOrWhiteSpace(shippingOption), "undefined", "'" & shippingOption & "'")))
            ' A non-blank company identification number (IC) in the order marks the buyer as
            ' corporate; a blank one means retail.
            result.Append(String.Format("'customerType' : '{0}',", If(String.IsNullOrWhiteSpace(orderSettings.IC), "retail", "corporate")))
            result.Append(String.Format("'userID' : {0},", orderSettings.CustomerID))
            result.Append(String.Format("'registrationDate' : '{0}',", userSettings.RegistrationDateTime))
            result.Append(String.Format("'email' : '{0}',", System.Web.HttpUtility.JavaScriptStringEncode(orderSettings.EmailSubscriber)))
            result.Append(String.Format("'phone_number' : '{0}',", System.Web.HttpUtility.JavaScriptStringEncode(orderSettings.PhoneSubscriber)))
            result.Append(String.Format("'first_name' : '{0}',", System.Web.HttpUtility.JavaScriptStringEncode(orderSettings.BillingFirstName)))
            result.Append(String.Format("'last_name' : '{0}',", System.Web.HttpUtility.JavaScriptStringEncode(orderSettings.BillingLastName)))
            result.Append(String.Format("'company_name' : '{0}',", System.Web.HttpUtility.JavaScriptStringEncode(orderSettings.BillingCompanyName)))
            result.Append("'home_address' : [{")
            result.Append(String.Format("'street' : '{0}',", System.Web.HttpUtility.JavaScriptStringEncode(orderSettings.BillingAddress.Street)))
            result.Append(String.Format("'city' : '{0}',", System.Web.HttpUtility.JavaScriptStringEncode(orderSettings.BillingAddress.City)))
            result.Append(String.Format("'region' : '{0}',", System.Web.HttpUtility.JavaScriptStringEncode(orderSettings.BillingAddress.Region)))
            result.Append(String.Format("'postal_code' : '{0}',", System.Web.HttpUtility.JavaScriptStringEncode(orderSettings.BillingAddress.ZIPCode)))
            ' The billing state id is resolved through CountryList.GetInfo and cast to
            ' CountryInfoAttribute to emit the two-letter ISO code. An id without such an
            ' attribute makes the cast fail.
            result.Append(String.Format("'country' : '{0}'", CType(Ixleza.ERP.Culture.CountryList.GetInfo(orderSettings.BillingAddress.StateID), CountryInfoAttribute).ISOAlpha2))
            result.Append(" }],")
            result.Append(String.Format("'language' : '{0}',", language))
            result.Append(String.Format("'pageCategory' : '{0}'", pageCategory))
            result.Append("});")

            Return GetEventConversionCodeProtection("GTM", result.ToString, transactionID, True)
        End Function

        ''' <summary>
        ''' Contact-form event. Name, phone and email are read in the browser when the code runs,
        ''' from the desktop field ids with the mobile field ids as a fallback through ||. It
        ''' returns a bare push statement without script tags.
        ''' </summary>
        Public Function GetGTMContactEvent(userSettings As UserSettings, formType As String) As String
            Dim result As New StringBuilder
            result.Append("window.dataLayer.push({")
            result.Append("'event' : 'contact',")
            result.Append("'eventNonInteractionHit' : false,")
            result.Append(String.Format("'userID' : {0},", userSettings.ID))
            result.Append(String.Format("'registrationDate' : '{0}',", userSettings.RegistrationDateTime))
            result.Append("'eventCategory' : 'form',")
            result.Append("'eventAction' : 'submit',")
            result.Append("'eventLabel' : window.location,")
            result.Append("'eventValue' : undefined,")
            result.Append("'formFirstName' : $('#NameTextBox').val() || $('#NameTextBoxMobile').val(),")
            result.Append("'formLastName' : undefined,")
            result.Append("'formPhone' : $('#PhoneTextBox').val() || $('#PhoneTextBoxMobile').val(),")
            result.Append("'formEmail' : $('#EmailTextBox').val() || $('#EmailTextBoxMobile').val(),")
            result.Append(String.Format("'formType' : '{0}'", formType))
            result.Append("});")
            result.Append("")
            Return result.ToString
        End Function

        ''' <summary>
        ''' Newsletter subscription event. The email is read at run time from the newsletter input
        ''' field, and the result has no script tags.
        ''' </summary>
        Public Function GetGTMSubscriptiontEvent(userSettings As UserSettings) As String
            Dim result As New StringBuilder
            result.Append("window.dataLayer.push({")
            result.Append("'event' : 'subscription',")
            result.Append("'eventNonInteractionHit' : false,")
            result.Append(String.Format("'userID' : {0},", userSettings.ID))
            result.Append(String.Format("'registrationDate' : '{0}',", userSettings.RegistrationDateTime))
            result.Append("'eventCategory' : 'form',")
            result.Append("'eventAction' : 'submit',")
            result.Append("'eventLabel' : window.location,")
            result.Append("'eventValue' : undefined,")
            result.Append("'formEmail' : $('#NewsletterEmail').val(),")
            result.Append("'formType' : 'newsletter'")
            result.Append("});")
            result.Append("")
            Return result.ToString
        End Function

        ''' <summary>
        ''' Registration event. Contact data comes from the order settings when registration
        ''' happened during an order, using the confirmation email. Otherwise it comes from the
        ''' account's billing information. All four fields are JavaScript-string-encoded before
        ''' being placed in single quotes.
        ''' </summary>
        Public Function GetGTMRegistrationEvent(userSettings As UserSettings, isRegistrationDuringOrder As Boolean) As String
            Dim result As New StringBuilder
            Dim billingFirstName As String = String.Empty
            Dim billingLastName As String = String.Empty
            Dim phoneNumber As String = String.Empty
            Dim email As String = String.Empty
            If isRegistrationDuringOrder Then
                billingFirstName = userSettings.OrderSettings.BillingFirstName
                billingLastName = userSettings.OrderSettings.BillingLastName
                phoneNumber = userSettings.OrderSettings.PhoneSubscriber
                email = userSettings.OrderSettings.ConfirmationEmail
            Else
                billingFirstName = userSettings.BillingInformation.FirstName
                billingLastName = userSettings.BillingInformation.LastName
                phoneNumber = userSettings.BillingInformation.ContactInformation.PhoneNumber
                email = userSettings.BillingInformation.ContactInformation.Email
            End If
            result.Append("'event' : 'registration',")
            result.Append("'eventNonInteractionHit' : false,")
            result.Append(String.Format("'userID' : {0},", userSettings.ID))
            result.Append(String.Format("'registrationDate' : '{0}',", userSettings.RegistrationDateTime))
            result.Append("'eventCategory' : 'form',")
            result.Append("'eventAction' : 'submit',")
            result.Append("'eventLabel' : window.location,")
            result.Append("'eventValue' : undefined,")
            result.Append(String.Format("'formFirstName' : '{0}',", System.Web.HttpUtility.JavaScriptStringEncode(billingFirstName)))
            result.Append(String.Format("'formLastName' : '{0}',", System.Web.HttpUtility.JavaScriptStringEncode(billingLastName)))
            result.Append(String.Format("'formPhone' : '{0}',", System.Web.HttpUtility.JavaScriptStringEncode(phoneNumber)))
            result.Append(String.Format("'formEmail' : '{0}',", System.Web.HttpUtility.JavaScriptStringEncode(email)))
            result.Append("'formType' : 'registration'")

            Return GetGTMEventBeginCode(result.ToString, True)

        End Function

        ''' <summary>
        ''' Login event with user id and registration date. Apart from its action and form type, it
        ''' has the same member layout as the logout event.
        ''' </summary>
        Public Function GetGTMLoginEvent(userSettings As UserSettings) As String
            Dim result As New StringBuilder
            result.Append("'event' : 'login',")
            result.Append("'eventNonInteractionHit' : false,")
            result.Append(String.Format("'userID' : {0},", userSettings.ID))
            result.Append(String.Format("'registrationDate' : '{0}',", userSettings.RegistrationDateTime))
            result.Append("'eventCategory' : 'user',")
            result.Append("'eventAction' : 'login',")
            result.Append("'eventLabel' : window.location,")
            result.Append("'eventValue' : undefined,")
            result.Append("'formType' : 'login'")
            Return GetGTMEventBeginCode(result.ToString, True)
        End Function

        Public Function GetGTMLogoutEvent(userSettings As UserSettings) As String
            Dim result As New StringBuilder
            result.Append("'event' : 'logout',")
            result.Append("'eventNonInteractionHit' : false,")
            result.Append(String.Format("'userID' : {0},", userSettings.ID))
            result.Append(String.Format("'registrationDate' : '{0}',", userSettings.RegistrationDateTime))
            result.Append("'eventCategory' : 'user',")
            result.Append("'eventAction' : 'logout',")
            result.Append("'eventLabel' : window.location,")
            result.Append("'eventValue' : undefined,")
            result.Append("'formType' : 'logout'")
            Return GetGTMEventBeginCode(result.ToString, True)
        End Function

        ''' <summary>
        ''' Search event. The search term is JavaScript-string-encoded because it comes from user
        ''' input and is placed inside single quotes.
        ''' </summary>
        Public Function GetGTMSearchEvent(userSettings As UserSettings, searchTerm As String) As String
            Dim result As New StringBuilder
            result.Append("'event' : 'search',")
            result.Append("'eventNonInteractionHit' : false,")
            result.Append(String.Format("'userID' : {0},", userSettings.ID))
            result.Append(String.Format("'registrationDate' : '{0}',", userSettings.RegistrationDateTime))
            result.Append("'eventCategory' : 'search',")
            result.Append("'eventAction' : 'search-complete',")
            result.Append("'eventLabel' : window.location,")
            result.Append(String.Format("'searchTerm' : '{0}'", System.Web.HttpUtility.JavaScriptStringEncode(searchTerm)))
            Return GetGTMEventBeginCode(result.ToString, True)
        End Function

#End Region

#Region "Zbozi konverze"
        ''' <summary>
        ''' Client-side conversion snippet for Zbozi. It installs the loader with conversionID as
        ''' key, sets the order id and calls send. Both ids are placed in double-quoted JavaScript
        ''' strings. The declared return type is Object, although a String is returned.
        ''' </summary>
        Public Function GetZboziConversionCode(conversionID As String, orderID As String)
            Dim result As New StringBuilder
            result.AppendLine("<script type=""text/javascript"">")
            result.AppendLine("(function(w,d,s,u,n,k,c,t){w.ZboziConversionObject=n;w[n]=w[n]||function(){")
            result.AppendLine("(w[n].q=w[n].q||[]).push(arguments)};w[n].key=k;c=d.createElement(s);")
            result.AppendLine("t=d.getElementsByTagName(s)[0];c.async=1;c.src=u;t.parentNode.insertBefore(c,t)")
            result.AppendLine("})(window,document,""script"",""https://www.zbozi.cz/conversion/js/conv-v3.js"",""zbozi"",""" & conversionID & """);")
            result.AppendLine("zbozi(""setOrder"",{")
            result.AppendLine("""orderId"": """ & orderID & """")
            result.AppendLine(" });")
            result.AppendLine("zbozi(""send"");")
            result.AppendLine("</script>")
            Return result.ToString
        End Function

        ''' <summary>
        ''' Server-side conversion report. The JSON body is built by hand from the order, delivery,
        ''' payment and cart data, then POSTed to the conversion backend URL for conversionID. The
        ''' response is closed unread. A failing request makes GetResponse throw WebException, which
        ''' reaches the caller because nothing here catches it.
        ''' </summary>
        Public Sub SendZboziConversionRequest(conversionID As String, hiddenKeyID As String, orderID As String, email As String, deliveryType As String, deliveryPrice As Double, paymentType As String, otherCosts As Double, basketItems As List(Of BasketContentItem), currencyID As Integer, currencyFormatMask As String, defaultCurrencyFroamtMask As String)
            Dim ajaxContent As New StringBuilder
            ajaxContent.AppendLine("{")
            ajaxContent.AppendLine("""PRIVATE_KEY"": """ & hiddenKeyID & """,")
            ajaxContent.AppendLine("""sandbox"": false,")
            ajaxContent.AppendLine("""orderId"": """ & orderID & """,")
            ajaxContent.AppendLine("""email"": """ & email & """,")
            ajaxContent.AppendLine("""deliveryType"": """ & deliveryType & """,")
            ajaxContent.AppendLine("""deliveryPrice"": " & ToPriceFormat(deliveryPrice) & ",")
            ajaxContent.AppendLine("""paymentType"": """ & paymentType & """,")
            ajaxContent.AppendLine("""otherCosts"": " & ToPriceFormat(otherCosts) & ",")
            ajaxContent.AppendLine("""cart"": [")
            ' Cart items are joined by putting a comma before every item after the first, so the
            ' array stays valid JSON for any number of items, including zero.
            Dim first As Boolean = True
            For Each item In basketItems
                If first Then
                    ajaxContent.AppendLine("{")
                    ajaxContent.AppendLine("""itemId"": """ & item.ProductID.ToString & """,")
                    ajaxContent.AppendLine("""productName"": """ & item.Name & """,")
                    ajaxContent.AppendLine("""unitPrice"": " & ToPriceFormat(item.Price.PerPiecePurchaseWithVATInCurrency) & ",")
                    ajaxContent.AppendLine("""quantity"": " & ToPriceFormat(item.Amount))
                    ajaxContent.AppendLine("}")
                    first = False
                Else
                    ajaxContent.AppendLine(",{")
                    ajaxContent.AppendLine("""itemId"": """ & item.ProductID.ToString & """,")
                    ajaxContent.AppendLine("""productName"": """ & item.Name & """,")
                    ajaxContent.AppendLine("""unitPrice"": " & ToPriceFormat(item.Price.PerPiecePurchaseWithVATInCurrency) & ",")
                    ajaxContent.AppendLine("""quantity"": " & ToPriceFormat(item.Amount))
                    ajaxContent.AppendLine("}")
                End If
            Next
            ajaxContent.AppendLine("]")
            ajaxContent.AppendLine("}")
            ' Method, Host and ContentType are set before the request stream is opened, because
            ' HttpWebRequest does not allow headers to change once the body starts being written.
            Dim httpRequest As System.Net.HttpWebRequest = System.Net.WebRequest.Create("https://www.zbozi.cz/action/" & conversionID & "/conversion/backend")
            httpRequest.Method = "POST"
            httpRequest.Host = "www.zbozi.cz"
            httpRequest.ContentType = "application/json"
            ' ContentLength must be the UTF-8 byte count, not the character count. For example, a
            ' product name with "č" needs two bytes for that one character.
            Dim byteData() As Byte = UTF8Encoding.UTF8.GetBytes(ajaxContent.ToString)
            httpRequest.ContentLength = byteData.Length
            Using requestStream As IO.Stream = httpRequest.GetRequestStream()
                requestStream.Write(byteData, 0, byteData.Length)
            End Using
            httpRequest.GetResponse().Close()
        End Sub
#End Region
#Region "Facebook pixel"
        ''' <summary>
        ''' Standard Facebook pixel bootstrap. It initialises the pixel id, always tracks PageView,
        ''' then appends any extra tracking statements passed in track inside the same script. A
        ''' noscript image sends PageView when scripts are disabled.
        ''' </summary>
        Public Function GetFacebookPixelCode(facebookID As String, track As String) As String
            Dim result As New StringBuilder
            result.AppendLine("<script>")
            result.AppendLine("  !function(f,b,e,v,n,t,s)")
            result.AppendLine("  {if(f.fbq)return;n=f.fbq=function(){n.callMethod?")
            result.AppendLine("  n.callMethod.apply(n,arguments):n.queue.push(arguments)};")
            result.AppendLine("  if(!f._fbq)f._fbq=n;n.push=n;n.loaded=!0;n.version='2.0';")
            result.AppendLine("  n.queue=[];t=b.createElement(e);t.async=!0;")
            result.AppendLine("  t.src=v;s=b.getElementsByTagName(e)[0];")
            result.AppendLine("  s.parentNode.insertBefore(t,s)}(window, document,'script',")
            result.AppendLine("  'https://connect.facebook.net/en_US/fbevents.js');")
            result.AppendLine("  fbq('init', '" & facebookID & "');")
            result.AppendLine("  fbq('track', 'PageView');")
            If Not String.IsNullOrWhiteSpace(track) Then
                result.AppendLine(track)
            End If
            result.AppendLine("</script>")
            result.AppendLine("<noscript>")
            result.AppendLine("<img height='1' width='1' style='display: none'  src='https://www.facebook.com/tr?id=" & facebookID & "&ev=PageView&noscript=1'/> ")
            result.AppendLine("</noscript>")
            Return result.ToString
        End Function

        ''' <summary>
        ''' Produces one fbq track call. With properties, the event is tracked with them wrapped in
        ''' braces; this happens even when eventName is blank. Without properties, a call is emitted
        ''' only for a non-blank event name. Both blank gives "".
        ''' </summary>
        Public Function GetFacebookPixelNewTrack(eventName As String, objectProperties As String) As String
            Dim result As New StringBuilder
            If Not String.IsNullOrWhiteSpace(objectProperties) Then
                result.AppendLine("  fbq('track','" & eventName & "',{" & objectProperties & "} );")
            Else
                If Not String.IsNullOrWhiteSpace(eventName) Then
                    result.AppendLine("  fbq('track','" & eventName & "');")
                End If
            End If
            Return result.ToString
        End Function
#End Region
#Region "Google analytics"
        ''' <summary>
        ''' GA purchase event. value, tax and shipping are emitted as quoted strings, and itemsCode
        ''' (usually from GetGAItemsCodeForPurchase) is appended after the shipping member's comma.
        ''' The gtag call is wrapped in the one-shot guard keyed by the transaction id, without
        ''' script tags.
        ''' </summary>
        Public Function GetGAPurchaseCode(id As String, affiliation As String, value As Double, currency As String, tax As Double, shipping As Double, itemsCode As String) As String
            Dim result As New StringBuilder
            result.Append("gtag('event', 'purchase', {")
            result.AppendLine("'transaction_id': '" & id & "',")
            result.AppendLine("'affiliation': '" & affiliation & "',")
            result.AppendLine("'value': '" & ToPriceFormat(value) & "',")
            result.AppendLine("'currency': '" & currency & "',")
            result.AppendLine("'tax': '" & ToPriceFormat(tax) & "',")
            result.AppendLine("'shipping': '" & ToPriceFormat(shipping) & "',")
            If Not String.IsNullOrWhiteSpace(itemsCode) Then
                result.Append(itemsCode)
            End If
            result.Append("});")
            Return GetEventConversionCodeProtection("GA", result.ToString, id, False)
        End Function

        ''' <summary>
        ''' Generic gtag event. Fragments are emitted in a fixed order: checkout_step, purchaseCode,
        ''' content_type, items. Any non-blank contentType acts only as a flag and always writes
        ''' 'product'. A trailing comma before the closing brace is accepted by JavaScript object
        ''' literals.
        ''' </summary>
        Public Function GetGAEvent(eventName As String, contentType As String, checkoutStep As String, purchaseCode As String, itemsCode As String) As String
            Dim result As New StringBuilder
            result.Append("gtag('event', '" & eventName & "', {")
            If Not String.IsNullOrWhiteSpace(checkoutStep) Then
                result.Append("'checkout_step': " & checkoutStep & ",")
            End If
            If Not String.IsNullOrWhiteSpace(purchaseCode) Then
                result.Append(purchaseCode)
            End If
            If Not String.IsNullOrWhiteSpace(contentType) Then
                result.Append("'content_type': 'product',")
            End If
            If Not String.IsNullOrWhiteSpace(itemsCode) Then
                result.Append(itemsCode)
            End If
            result.Append("});")
            Return result.ToString
        End Function

        ''' <summary>
        ''' GA items array for a purchase. Service lines whose SearchedFor equals transport are
        ''' skipped, so the shipping line is not listed as an item. Each kept item is followed by
        ''' its price surcharges as separate entries. list_position is 0-based and counts both items
        ''' and surcharges.
        ''' </summary>
        Public Function GetGAItemsCodeForPurchase(items As List(Of BasketContentItem), transport As String) As String
            Dim result As New StringBuilder
            result.AppendLine("'items': [")
            Dim appendComma As Boolean = False
            Dim position As Integer = 0
            For a = 0 To items.Count - 1
                If Not (items(a).Type = CatalogItem.Types.Service And items(a).SearchedFor = transport) Then
                    'Hlavní položka
                    result.Append("{")
                    result.Append("'id': '" & items(a).GroupID.ToString & "',")
                    result.Append("'name': '" & Validate.ToString(items(a).Name) & "',")
                    result.Append("'list_name': '" & Validate.ToString(items(a).CatalogSearchedFor) & "',")
                    result.Append("'brand': '" & items(a).Manufacturer & "',")
                    result.Append("'category': '" & items(a).CategorySearchedFor & "',")
                    result.Append("'variant': undefined,")
                    result.Append("'list_position': " & position.ToString & ",")
                    result.Append("'quantity': " & ToPriceFormat(items(a).Amount) & ",")
                    result.Append("'price': " & ToPriceFormat(items(a).Price.AncestorPerPiecePurchaseWithVATInCurrency) & "")
                    result.Append("}")
                    position = position + 1
                    'Příplatky
                    If items(a).Price.Surcharges IsNot Nothing Then
                        If items(a).Price IsNot Nothing Then
                            For Each surchargeItem In items(a).Price.Surcharges
                                Dim surchargePrice = ToPriceFormat(surchargeItem.PurchasePriceWithVATInCurrency)
                                result.Append(",")
                                result.Append("{")
                                result.Append("'id': '" & surchargeItem.GroupCode.ToString & "',")
                                result.Append("'name': '" & surchargeItem.Name & "',")
                                result.Append("'list_name': '" & items(a).CatalogSearchedFor & "',")
                                result.Append("'brand': undefined,")
                                result.Append("'category': '" & items(a).CategorySearchedFor & "',")
                                result.Append("'variant': undefined,")
                                result.Append("'list_position': " & position.ToString & ",")
                                result.Append("'quantity': " & ToPriceFormat(items(a).Amount) & ",")
                                ' surchargePrice is non-blank in the taken branch, so the If(…,"")
                                ' coalescing returns it unchanged. Only a blank price becomes
                                ' undefined.
                                result.Append("'price': " & If(Not String.IsNullOrWhiteSpace(surchargePrice), If(surchargePrice, ""), "undefined") & "")
                                result.Append("}")
                                position = position + 1
                            Next
                        End If
                    End If

                    ' The separator depends on the list index, not on what was written. If the
                    ' last list entry is the skipped transport line, the previous entry keeps its
                    ' comma, which JavaScript array literals accept.
                    If Not a = items.Count - 1 Then
                        result.Append(",")
                    End If
                End If
            Next
            result.Append("]")
            Return result.ToString
        End Function

        ''' <summary>
        ''' GA items array for catalog items. price is taken from LowestPrice and overridden by
        ''' Price when present. list_position is the 0-based list index. Quantity is the runtime
        ''' amountValue for click events; otherwise it is the summed stock amount, or undefined when
        ''' stock is zero.
        ''' </summary>
        Public Function GetGAItemsCode(items As List(Of CatalogItem), category As String, listName As String, onClickEvent As Boolean, hasSurcharges As Boolean) As String
            Dim result As New StringBuilder
            result.Append("'items': [")
            For a = 0 To items.Count - 1
                Dim price As String = ""
                Dim amount As Integer = 0
                If items(a).LowestPrice IsNot Nothing Then price = ToPriceFormat(items(a).LowestPrice.AncestorPerPiecePurchaseWithVATInCurrency)
                If items(a).Price IsNot Nothing Then price = ToPriceFormat(items(a).Price.AncestorPerPiecePurchaseWithVATInCurrency)
                If items(a).Stocks IsNot Nothing Then amount = items(a).Stocks.MainStock.Amount + items(a).Stocks.OtherStocksTotalAmount + items(a).Stocks.DistributionAmount
                'Hlavní produkt
                result.Append("{")
                result.Append("'id': '" & Validate.ToString(items(a).GroupID.ToString) & "',")
                result.Append("'name': '" & Validate.ToString(items(a).Name) & "',")
                result.Append("'list_name': '" & Validate.ToString(listName) & "',")
                result.Append("'brand': '" & Validate.ToString(items(a).Manufacturer) & "',")
                result.Append("'category': '" & Validate.ToString(category) & "',")
                result.Append("'variant': undefined,")
                result.Append("'list_position': " & a.ToString & ",")
                result.Append("'quantity': " & If(onClickEvent, "amountValue", If(amount = 0, "undefined", ToPriceFormat(amount))) & ",")
                result.Append("'price': " & If(Not String.IsNullOrWhiteSpace(price), If(price, ""), "undefined") & "")
                result.Append("}")
                'Příplatky
                If hasSurcharges Then
                    If items(a).LowestPrice IsNot Nothing Then
                        For Each surchargeItem In items(a).LowestPrice.Surcharges
                            price = ToPriceFormat(surchargeItem.PurchasePriceWithVATInCurrency)
                            result.Append(",")
                            result.Append("{")
                            result.Append("'id': '" & surchargeItem.GroupCode.ToString & "',")
                            result.Append("'name': '" & surchargeItem.Name & "',")
                            result.Append("'list_name': '" & listName & "',")
                            result.Append("'brand': undefined,")
                            result.Append("'category': '" & category & "',")
                            result.Append("'variant': undefined,")
                            result.Append("'list_position': " & a.ToString & ",")
                            result.Append("'quantity': " & If(onClickEvent, "amountValue", If(amount = 0, "undefined", ToPriceFormat(amount))) & ",")
                            result.Append("'price': " & If(Not String.IsNullOrWhiteSpace(price), If(price, ""), "undefined") & "")
                            result.Append("}")
                        Next
                    End If
                    If items(a).Price IsNot Nothing Then
                        For Each surchargeItem In items(a).Price.Surcharges
                            price = ToPriceFormat(surchargeItem.PurchasePriceWithVATInCurrency)
                            result.Append(",")
                            result.Append("{")
                            result.Append("'id': '" & surchargeItem.GroupCode.ToString & "',")
                            result.Append("'name': '" & surchargeItem.Name & "',")
                            result.Append("'list_name': '" & listName & "',")
                            result.Append("'brand': undefined,")
                            result.Append("'category': '" & category & "',")
                            result.Append("'variant': undefined,")
                            result.Append("'list_position': " & a.ToString & ",")
                            result.Append("'quantity': " & If(onClickEvent, "amountValue", If(amount = 0, "undefined", ToPriceFormat(amount))) & ",")
                            result.Append("'price': " & If(Not String.IsNullOrWhiteSpace(price), If(price, ""), "undefined") & "")
                            result.Append("}")
                        Next
                    End If
                End If
                If Not a = items.Count - 1 Then
                    result.Append(",")
                End If
            Next
            result.Append("]")
            Return result.ToString
        End Function
#End Region

#Region "Další značky"
        ''' <summary>
        ''' Emits a search-engine or site-verification meta tag only for each non-blank id. Each tag
        ''' name is the one the respective service expects.
        ''' </summary>
        Public Function GetSiteVerificationMetaTags(googleID As String, bingID As String, yandexID As String, seznamID As String, facebookID As String) As String
            Dim result As New System.Text.StringBuilder
            If Not String.IsNullOrWhiteSpace(googleID) Then
                result.AppendLine("<meta name=""google-site-verification"" content=""" & googleID & """ />")
            End If
            If Not String.IsNullOrWhiteSpace(bingID) Then
                result.AppendLine("<meta name=""msvalidate.01"" content=""" & bingID & """ />")
            End If
            If Not String.IsNullOrWhiteSpace(yandexID) Then
                result.AppendLine("<meta name=""yandex-verification"" content=""" & yandexID & """ />")
            End If
            If Not String.IsNullOrWhiteSpace(seznamID) Then
                result.AppendLine("<meta name=""seznam-wmt""  content=""" & seznamID & """ />")
            End If
            If Not String.IsNullOrWhiteSpace(facebookID) Then
                result.AppendLine("<meta name=""facebook-domain-verification""  content=""" & facebookID & """ />")
            End If
            Return result.ToString
        End Function

        ''' <summary>
        ''' Normalises an analytics id. If it contains neither "UA-" nor "G-", "UA-" is prepended,
        ''' so "12345-1" becomes "UA-12345-1" and "G-ABC" is returned unchanged. Nothing input
        ''' throws.
        ''' </summary>
        Public Function GetGoogleAnalyticsCode(googleCode As String) As String
            If Not googleCode.Contains("UA-") And Not googleCode.Contains("G-") Then
                Return "UA-" & googleCode
            Else
                Return googleCode
            End If
        End Function

        ''' <summary>
        ''' Loads gtag.js once, using the analytics id when present and otherwise the Ads id. The
        ''' dataLayer and gtag stub are always emitted. A config call follows for each id that is
        ''' present. Ads ids are normalised by stripping "AW-" and adding it back, so "AW-123" and
        ''' "123" both become "AW-123".
        ''' </summary>
        Public Function GetGoogleHeadScript(googleAnalyticsID As String, googleAdsID As String) As String
            Dim result As New System.Text.StringBuilder
            If Not String.IsNullOrWhiteSpace(googleAnalyticsID) Then
                result.AppendLine("<script async src =""https://www.googletagmanager.com/gtag/js?id=" & GetGoogleAnalyticsCode(googleAnalyticsID) & """></script>")
            ElseIf Not String.IsNullOrWhiteSpace(googleAdsID) Then
                result.AppendLine("<script async src =""https://www.googletagmanager.com/gtag/js?id=AW-" & googleAdsID.Replace("AW-", "") & """></script>")
            End If
            result.AppendLine("<script>")
            result.AppendLine("window.dataLayer = window.dataLayer || [];")
            result.AppendLine("function gtag()")
            result.AppendLine("{ dataLayer.push(arguments); }")
            result.AppendLine("gtag('js', new Date());")
            If Not String.IsNullOrWhiteSpace(googleAnalyticsID) Then
                result.AppendLine("gtag('config', '" & GetGoogleAnalyticsCode(googleAnalyticsID) & "');")
            End If
            If Not String.IsNullOrWhiteSpace(googleAdsID) Then
                result.AppendLine("gtag('config', 'AW-" & googleAdsID.Replace("AW-", "") & "');")
            End If
            result.AppendLine("</script>")
            Return result.ToString
        End Function
#End Region

#Region "Kanonické linky"
        Public Function GetCanonicalLink(url As System.Uri, language As String, path As String, nativeURL As Boolean) As String
            Dim result As New System.Text.StringBuilder
            Dim path2 As String = url.AbsoluteUri.Replace(url.PathAndQuery, "")
            Dim query As String = url.Query
            If nativeURL Then
                result.Append(path2 & "/" & language & If(String.IsNullOrWhiteSpace(path), "", "/" & path) & If(String.IsNullOrWhiteSpace(query), "", "/" & query))
            Else
                result.Append("<link rel=""canonical"" href=""" & path2 & "/" & language & If(String.IsNullOrWhiteSpace(path), "", "/" & path) & """ />")
            End If
            Return result.ToString
        End Function
#End Region

#Region "Obecné generátory"
        ''' <summary>
        ''' Vrátí odkaz na detail produktu
        ''' </summary>
        ''' <param name="name"></param>
        ''' <param name="manufacturer"></param>
        ''' <param name="code"></param>
        ''' <param name="groupID"></param>
        ''' <param name="articleNumber"></param>
        ''' <param name="brandID"></param>
        ''' <returns></returns>
        Public Function GetLinkForProductDetail(routeCatalog As String, routeProductDetail As String, name As String, manufacturer As String, code As String, groupID As String, articleNumber As String, brandID As Integer) As String
            ' Joins route segments with slashes. brandID -1 selects the short form, which ends at
            ' groupID and omits articleNumber and brandID. Segment values are inserted as given,
            ' without URL encoding.
            Dim result As New System.Text.StringBuilder
            If brandID = -1 Then
                result.Append(routeCatalog & "/" & routeProductDetail & "/" &
                            name & "/" & manufacturer & "/" &
                            code & "/" & groupID)
            Else
                result.Append(routeCatalog & "/" & routeProductDetail & "/" &
                              name & "/" & manufacturer & "/" &
                              code & "/" &
                              groupID & "/" & articleNumber & "/" & brandID.ToString)
            End If

            Return result.ToString
        End Function
#End Region
#Region "Facebook pixel"
        ''' <summary>
        ''' Builds the object-property text passed to GetFacebookPixelNewTrack. value is a Double,
        ''' so under implicit conversion it never tests as blank and is always written, including 0.
        ''' content_ids lists all group ids. contents is added only when all three arrays are
        ''' non-empty, and quantities and pricies must be at least as long as groupIDs or indexing
        ''' throws. Prices get a dot decimal separator.
        ''' </summary>
        Public Function GetFacebookPixelObjectsProperties(groupIDs As String(), quantities As String(), pricies As String(), value As Double, currency As String) As String
            Dim result As New StringBuilder
            If Not String.IsNullOrWhiteSpace(value) Then
                result.AppendLine("value: '" & ToPriceFormat(value) & "', ")
            End If
            If Not String.IsNullOrWhiteSpace(currency) Then
                result.AppendLine("currency: '" & currency & "', ")
            End If
            If groupIDs.Length > 0 Then
                result.AppendLine("content_ids: [")
                For a = 0 To groupIDs.Length - 1
                    If a = groupIDs.Length - 1 Then
                        result.Append("'" & groupIDs(a) & "'")
                    Else
                        result.Append("'" & groupIDs(a) & "', ")
                    End If
                Next
                result.Append("],")
            End If
            If groupIDs.Length > 0 And quantities.Length > 0 And pricies.Length > 0 Then
                result.AppendLine("content_type: 'product', ")
                result.AppendLine("contents: [")
                For a = 0 To groupIDs.Length - 1
                    If a = groupIDs.Length - 1 Then
                        result.AppendLine("{'id':'" & groupIDs(a) & "', 'quantity': " & quantities(a) & ", 'item_price':" & pricies(a).Replace(",", ".") & "}")
                    Else
                        result.AppendLine("{'id':'" & groupIDs(a) & "', 'quantity': " & quantities(a) & ", 'item_price':" & pricies(a).Replace(",", ".") & "}, ")
                    End If
                Next
                result.Append("]")
            End If
            Return result.ToString
        End Function
#End Region

#Region "Google Adwords remarketing"

        ''' <summary>
        ''' Ads conversion plus purchase page_view. send_to is "AW-" + id + "/" + label, with any
        ''' existing "AW-" removed first. Both gtag calls are wrapped in the one-shot guard keyed by
        ''' orderID, with script tags.
        ''' </summary>
        Public Function GetGoogleAdsRemarketingCodeForConversion(conversionID As String, userID As Integer, conversionLabelID As String, orderID As String, value As Double, currency As String) As String
            Dim result As New StringBuilder
            result.AppendLine("gtag('event', 'conversion', {")
            result.AppendLine("'send_to': 'AW-" & conversionID.Replace("AW-", "") & "/" & conversionLabelID & "',")
            result.AppendLine("'user_id': '" & userID.ToString & "',")
            result.AppendLine("'value': '" & ToPriceFormat(value) & "',")
            result.AppendLine("'currency': '" & currency & "',")
            result.AppendLine("'transaction_id': '" & orderID & "',")
            result.AppendLine("});")
            result.AppendLine("gtag('event', 'page_view', {")
            result.AppendLine("'send_to': 'AW-" & conversionID.Replace("AW-", "") & "',")
            result.AppendLine("'ecomm_pagetype': 'purchase',")
            result.AppendLine("'user_id': '" & userID.ToString & "',")
            result.AppendLine("'ecomm_totalvalue': " & ToPriceFormat(value) & ",")
            result.AppendLine("});")

            Return GetEventConversionCodeProtection("GoogleAds", result.ToString, orderID, True)
        End Function

        ''' <summary>
        ''' Cart remarketing page_view. Several product ids are written as an array. A single id is
        ''' written as a plain string, and an empty array throws when index 0 is read. The total
        ''' value is written unquoted as a number.
        ''' </summary>
        Public Function GetGoogleAdsRemarketingCodeForCart(conversionID As String, userID As Integer, productsId As String(), value As Double) As String
            Dim result As New StringBuilder
            result.AppendLine("<script>")
            result.AppendLine("gtag('event', 'page_view', {")
            result.AppendLine("'send_to': 'AW-" & conversionID.Replace("AW-", "") & "',")
            result.AppendLine("'ecomm_prodid': ")
            If productsId.Count > 1 Then
                result.AppendLine("[")
                For a = 0 To productsId.Count - 1
                    If a = 0 Then
                        result.AppendLine("'" & productsId(a) & "'")
                    Else
                        result.AppendLine(", '" & productsId(a) & "'")
                    End If
                Next
                result.AppendLine("],")
            Else
                result.AppendLine("'" & productsId(0) & "',")
            End If
            result.AppendLine("'ecomm_pagetype': 'cart',")
            result.AppendLine("'user_id': '" & userID.ToString & "',")
            result.AppendLine("'ecomm_totalvalue': " & ToPriceFormat(value) & "")
            result.AppendLine("});")
            result.AppendLine("</script>")
            Return result.ToString
        End Function

        ''' <summary>
        ''' Page-view remarketing. Single quotes are stripped from the category so it cannot close
        ''' the surrounding JavaScript string early. The category line is omitted when blank.
        ''' Returns Object by declaration.
        ''' </summary>
        Public Function GetGoogleAdsRemarketingCodeForPageView(conversionID As String, userID As Integer, pageType As String, category As String)
            Dim result As New StringBuilder
            result.AppendLine("<script>")
            result.AppendLine("gtag('event', 'page_view', {")
            result.AppendLine("'send_to': 'AW-" & conversionID.Replace("AW-", "") & "',")
            result.AppendLine("'ecomm_pagetype': '" & pageType & "',")
            result.AppendLine("'user_id': '" & userID.ToString & "',")
            If Not String.IsNullOrWhiteSpace(category) Then
                result.AppendLine("'ecomm_category': '" & category.Replace("'", "") & "',")
            End If
            result.AppendLine("});")
            result.AppendLine("</script>")
            Return result.ToString
        End Function

        ''' <summary>
        ''' Product-view remarketing. Quotes are stripped from the product id and category; a
        ''' Nothing category throws. isSaleItem is sent as the quoted text "True" or "False".
        ''' </summary>
        Public Function GetGoogleAdsRemarketingCodeForProductView(conversionID As String, userID As Integer, productId As String, category As String, totalValue As Double, isSaleItem As Boolean)
            Dim result As New StringBuilder
            result.AppendLine("<script>")
            result.AppendLine("gtag('event', 'page_view', {")
            result.AppendLine("'send_to': 'AW-" & conversionID.Replace("AW-", "") & "',")
            result.AppendLine("'ecomm_pagetype': 'product',")
            result.AppendLine("'user_id': '" & userID.ToString & "',")
            result.AppendLine("'ecomm_prodid': '" & productId.Replace("'", "") & "',")
            result.AppendLine("'ecomm_category': '" & category.Replace("'", "") & "',")
            result.AppendLine("'ecomm_totalvalue': '" & ToPriceFormat(totalValue) & "',")
            result.AppendLine("'isSaleItem': '" & isSaleItem.ToString & "',")
            result.AppendLine("});")
            result.AppendLine("</script>")
            Return result.ToString
        End Function

#End Region

#End Region

#Region "Pomocné metody"
        ''' <summary>
        ''' Merges a per-item template with the default template into a new list, leaving both
        ''' inputs unchanged. An empty template gives a copy of the default. Otherwise the template
        ''' is copied, and missing languages are filled from the default only when the template has
        ''' no _NA entry. Example: template {cs}, default {_NA, en} gives {cs, _NA, en}. Template
        ''' {_NA, cs} is copied unchanged. Nothing input throws.
        ''' </summary>
        Public Function GetSeoTagTemplate(seoTagTemplate As SortedList(Of Languages, String), defaultSeoTagTemplate As SortedList(Of Languages, String)) As SortedList(Of Languages, String)
            Dim result As New SortedList(Of Languages, String)
            'Pokud je šablona prázdně, bereme default
            If seoTagTemplate.Count = 0 Then
                For Each template In defaultSeoTagTemplate
                    result.Add(template.Key, template.Value)
                Next
            Else
                'Pokud šablona existuje, převezmeme ji
                For Each template In seoTagTemplate
                    result.Add(template.Key, template.Value)
                Next
                'Kontrola, zda existují doplňky z Defaultu
                If Not result.ContainsKey(Languages._NA) Then
                    For Each template In defaultSeoTagTemplate
                        ' The ContainsKey check keeps SortedList.Add from throwing on a language
                        ' already taken from the template, so template values win over defaults.
                        If Not result.ContainsKey(template.Key) Then result.Add(template.Key, template.Value)
                    Next
                End If
            End If
            Return result
        End Function
#End Region

    End Class

End Namespace
