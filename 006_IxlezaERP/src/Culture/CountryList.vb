' Builds the program's country list on top of the library list, seeding it with the headquarters
' country, the configured supported countries, a filter and a language, and naming each entry
' through the translator. Shared GetInfo overloads build a fresh FromListOnly list on every call
' and look one country up by enum, ISO code or integer ID, defaulting to the session language.
' FormatPhoneNumber normalises numbers against the headquarters prefix. Synchronize rewrites the
' two country tables in the database from the list's current entries.
Imports Ixleza.ERP.Culture
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.SQLClient

Namespace Culture
Public Class CountryList

    Inherits ElvaLia.Culture.CountryList


    ''' <summary>
    ''' Overrides the base hook so an entry's Name is the translated text of its country enum in the
    ''' given language, not a fixed string.
    ''' </summary>
    Public Overrides Sub InitializeCountry(ByRef Info As CountryInfo, Lang As Languages)
        Info.Name = Translation.Translator.EnumItem(DirectCast(Info.Country, System.Enum), Lang)
    End Sub

    ''' <summary>
    ''' Uses the behalvezelf filter and the configured default language. Headquarters and supported
    ''' countries come from configuration, as in the other constructors.
    ''' </summary>
    Public Sub New()
        Me.New(ElvaLia.Culture.CountryListOptions.behalvezelf)
    End Sub
    Public Sub New(ByVal Filter As ElvaLia.Culture.CountryListOptions)
        MyBase.New(Company.Headquarters.IDCountry, Config.Configuration(Of Config.Global.Localization.CountryOptions).O.SupportedCountries, Filter, Config.Configuration(Of Config.Global.Localization.CountryOptions).O.DefaultLanguage)
    End Sub
    ''' <summary>
    ''' Same as above but with the caller's language, which decides the names InitializeCountry
    ''' produces for every entry.
    ''' </summary>
    Public Sub New(ByVal Filter As ElvaLia.Culture.CountryListOptions, ByVal Lang As ElvaLia.Culture.Languages)
        MyBase.New(Company.Headquarters.IDCountry, Config.Configuration(Of Config.Global.Localization.CountryOptions).O.SupportedCountries, Filter, Lang)
    End Sub

    ''' <summary>
    ''' The appended entry is built in the session language, whatever language this list was created
    ''' with, so names in one list can mix languages.
    ''' </summary>
    Public Sub AppendCountry(Country As ElvaLia.Culture.Countries)
        Me.Add(GetInfo(Country))
    End Sub

    Public Shared Function GetInfo(Country As Ixleza.ElvaLia.Culture.Countries) As CountryInfo
        Return GetInfo(country, Session.Info.Language)
    End Function

    ''' <summary>
    ''' Every call constructs a whole new list before the lookup, so calling this in a loop repeats
    ''' that work each time.
    ''' </summary>
    Public Shared Function GetInfo(Country As Ixleza.ElvaLia.Culture.Countries, Lang As Languages) As CountryInfo
        Dim List As New CountryList(CountryListOptions.FromListOnly, Lang)
        Return List.FromCountry(country)
    End Function


    Public Shared Function GetInfo(ISOCode As String) As CountryInfo
        Return GetInfo(ISOCode, Session.Info.Language)
    End Function

    ''' <summary>
    ''' Same pattern keyed by ISO code; what counts as a match is decided by FromISOCode in the base
    ''' list.
    ''' </summary>
    Public Shared Function GetInfo(ISOCode As String, Lang As Languages) As CountryInfo


        Dim List As New Culture.CountryList(CountryListOptions.FromListOnly, Lang)
        Return List.FromISOCode(ISOCode)
    End Function

    Public Shared Function GetInfo(IDCountry As Integer) As CountryInfo
        Return GetInfo(IDCountry, Session.Info.Language)
    End Function
    Public Shared Function GetInfo(IDCountry As Integer, Lang As Languages) As CountryInfo
        Dim List As New CountryList(CountryListOptions.FromListOnly, Lang)
        Return List.FromInt32(IDCountry)
    End Function

    ''' <summary>
    ''' Returns "" for Nothing, for text of two characters or fewer after trimming, and for any
    ''' exception; otherwise the result keeps only '+' and digits. Local numbers gain the
    ''' headquarters prefix only when CountryForPhoneNumber equals the headquarters country ID.
    ''' Example: "00420601234567" (14 chars) becomes "+420601234567".
    ''' </summary>
    Public Shared Function FormatPhoneNumber(ByVal Number As String, ByVal CountryForPhoneNumber As Integer) As String
        Try
            ' The length test runs on the trimmed text before punctuation is stripped, so "1-2"
            ' passes here and comes back as "12".
            If Number.Trim.Length > 2 Then
                Number = Number.Trim
                ' Removes every character other than '+' and digits, including inner spaces,
                ' dashes and brackets.
                Number = System.Text.RegularExpressions.Regex.Replace(Number, "[^+0-9]*", String.Empty).Trim
                ' An 8 or 9 character result gets the headquarters prefix; the later checks then
                ' see the prefixed value, not the original.
                If Number.Length = 8 Or Number.Length = 9 Then
                    If Company.Headquarters.IDCountry = CountryForPhoneNumber Then
                        Number = CType(Company.Headquarters.CountryInfo, ElvaLia.Culture.CountryInfoAttribute).PhonePrefix & Number
                    End If
                End If

                ' A 10 character number with a leading 0 loses that 0 before the prefix is added,
                ' e.g. " 0601 234 567" becomes "0601234567" here and keeps "601234567".
                If Number.Length = 10 And Number.StartsWith("0") Then
                    If Company.Headquarters.IDCountry = CountryForPhoneNumber Then
                        Number = CType(Company.Headquarters.CountryInfo, ElvaLia.Culture.CountryInfoAttribute).PhonePrefix & Number.Substring(1, Number.Length - 1)
                    End If
                End If

                ' An international '00' form longer than 11 characters is rewritten to '+' form;
                ' shorter '00' numbers are returned as they are.
                If Number.StartsWith("00") And Number.Length > 11 Then
                    Number = "+" & Number.Substring(2, Number.Length - 2)
                End If

                Return Number
            Else
                Return ""
            End If
        Catch
            Return ""
        End Try


    End Function

    ''' <summary>
    ''' Replaces both country tables with this list's contents: all rows are deleted first in one
    ''' batch, then each country gets a main row and one translation row per supported language. A
    ''' failure on one country is logged and the loop moves on, so the tables can end up holding
    ''' only some countries; a failure in the delete is logged by the outer handler and nothing is
    ''' inserted.
    ''' </summary>
    Public Sub Synchronize()
        Try

            Using SQL As New SQLCommand
                SQL.CommandText = ""
                SQL.CommandText += "DELETE GLOBAL_CIS_Countries "
                SQL.CommandText += "DELETE GLOBAL_CIS_Countries_Translations "
                SQL.ExecuteNonQuery()

                For Each Country As ElvaLia.Culture.CountryInfo In Me
                    Try

                        ' The one command object is reused for every statement, so its parameters
                        ' are cleared before each insert or earlier ones would remain on it.
                        SQL.Parameters.Clear()
                        Dim CMD As String = ""
                        CMD += vbCrLf & "INSERT INTO [GLOBAL_CIS_Countries] "
                        CMD += vbCrLf & "           ([ID] "
                        CMD += vbCrLf & "           ,[NAME] "
                        CMD += vbCrLf & "           ,[SHNUMERIC] "
                        CMD += vbCrLf & "           ,[SHALPHA3] "
                        CMD += vbCrLf & "           ,[SHALPHA2] "
                        CMD += vbCrLf & "           ,[TELPREFIX] "
                        CMD += vbCrLf & "           ,[Supported]"
                        CMD += vbCrLf & "           ) "
                        CMD += vbCrLf & "     VALUES "
                        CMD += vbCrLf & "           (" & SQL.AddParameter("ID", SqlDbType.Int, Country.Country)
                        ' Name is the entry's current Name, in the language the entry was built
                        ' with.
                        CMD += vbCrLf & "           ," & SQL.AddParameter("NAME", SqlDbType.NVarChar, Country.Name, 150)
                        CMD += vbCrLf & "           ," & SQL.AddParameter("SHNUMERIC", SqlDbType.NVarChar, Country.ISONumeric)
                        CMD += vbCrLf & "           ," & SQL.AddParameter("SHALPHA3", SqlDbType.NVarChar, Country.ISOAlpha3)
                        CMD += vbCrLf & "           ," & SQL.AddParameter("SHALPHA2", SqlDbType.NVarChar, Country.ISOAlpha2)
                        CMD += vbCrLf & "           ," & SQL.AddParameter("TELPREFIX", SqlDbType.NVarChar, Country.PhonePrefix)
                        ' Supported is written as 0 for every country, whatever the configured
                        ' supported list holds.
                        CMD += vbCrLf & "           ," & SQL.AddParameter("Supported", SqlDbType.Int, 0)
                        CMD += vbCrLf & "           ) "
                        SQL.CommandText = CMD
                        SQL.ExecuteNonQuery()

                        ' Translation names come straight from the translator for each supported
                        ' language, independent of the list's language; if the main insert throws,
                        ' these rows are skipped for that country.
                        For Each Lang As ElvaLia.Culture.Languages In Language.SupportedLanguages
                            SQL.Parameters.Clear()
                            CMD = ""
                            CMD += vbCrLf & "INSERT INTO GLOBAL_CIS_Countries_Translations "
                            CMD += vbCrLf & "           ([IDCountry] "
                            CMD += vbCrLf & "           ,[IDLanguage] "
                            CMD += vbCrLf & "           ,[Name] "
                            CMD += vbCrLf & "           ) "
                            CMD += vbCrLf & "     VALUES "
                            CMD += vbCrLf & "           (" & SQL.AddParameter("IDCountry", SqlDbType.Int, Country.Country)
                            CMD += vbCrLf & "           ," & SQL.AddParameter("IDLanguage", SqlDbType.Int, Lang)
                            CMD += vbCrLf & "           ," & SQL.AddParameter("Name", SqlDbType.NVarChar, Translation.Translator.EnumItem(DirectCast(Country.Country, System.Enum), Lang), 150)
                            CMD += vbCrLf & "           ) "
                            SQL.CommandText = CMD
                            SQL.ExecuteNonQuery()

                        Next


                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                    End Try

                Next
            End Using

        Catch ex As Exception
            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

End Class
End Namespace
