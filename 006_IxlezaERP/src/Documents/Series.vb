' Hands out document numbers from GLOBAL_CiselneRady rows. The GetTemp and GetFinal overloads all
' go through GetSerie, which picks a row matching the type, the special mode, the date and the
' session's branch, and falls back to rows with ID_Stredisko=-1. It then builds the number from
' prefix, zero-padded counter and suffix. GetTemp only reads the counter, while GetFinal
' increments it in the same statement that reads it. When several rows match, UI chooses unless UI
' is Nothing or AutomationModeEnabled is set. Create adds a default yearly row, and Reset puts a
' counter back to 1.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Company
Imports Ixleza.ElvaLia
Namespace Documents
    Public Class Series : Inherits UIBase(Of ISeries)
        ''' <summary>
        ''' Toho se pouzije, kdyz se pri vytvareni dokladu nastavi ruzna rada pro hlavicky a pro radky.
        ''' Pokud se nastavi globalni rada, pak se cisla zaskladaji chybne.
        ''' </summary>
        Public Shared Property AutomationModeEnabled As Boolean = False
        ''' <summary>
        ''' Preview only: the counter is not incremented. It uses no partner and the current date.
        ''' </summary>
        Public Shared Function GetTemp(CSI As Session, DocType As SeriesDocuments) As Serie
            Return GetSerie(True, CSI, DocType, -1, Date.Now)
        End Function
        ''' <summary>
        ''' With no partner (-1), the special partner mode never applies here.
        ''' </summary>
        Public Shared Function GetFinal(CSI As Session, DocType As SeriesDocuments) As Serie
            Return GetSerie(False, CSI, DocType, -1, Now)
        End Function
        ''' <summary>
        ''' A partner ID above 0 can switch the lookup to that partner's special series.
        ''' </summary>
        Public Shared Function GetFinal(CSI As Session, DocType As SeriesDocuments, IDPartner As Integer) As Serie
            Return GetSerie(False, CSI, DocType, IDPartner, Now)
        End Function
        ''' <summary>
        ''' RequestedDate only selects which series is valid on that day. Year placeholders in the
        ''' number are still filled from the current clock.
        ''' </summary>
        Public Shared Function GetFinal(CSI As Session, DocType As SeriesDocuments, RequestedDate As Date) As Serie
            Return GetSerie(False, CSI, DocType, -1, RequestedDate)
        End Function
        ''' <summary>
        ''' Never throws. Failures, a user cancel or a missing series all return a Serie with Valid
        ''' False, after logging or a UI report.
        ''' </summary>
        Private Shared Function GetSerie(Temp As Boolean, CSI As Session, DocType As SeriesDocuments, IDPartner As Integer, RequestedDate As Date) As Serie
            Dim Serie As New Serie
            Dim IDSerie As Integer = -1
            Dim rows As Integer = 0
            ' Kept so the retry below can restore the type before any partner mapping.
            Dim DocTypeOriginal As SeriesDocuments = DocType

            Try
                ' DateStart is midnight of the requested day. A series matches when Datum_Od is at
                ' or before the requested instant and Datum_Do is at or after that midnight, so a
                ' series ending at 00:00 of that day still counts.
                Dim DateStart As Date = New Date(RequestedDate.Year, RequestedDate.Month, RequestedDate.Day, 0, 0, 0)
                Dim DateEnd As Date = New Date(RequestedDate.Year, RequestedDate.Month, RequestedDate.Day, 23, 59, 59)
                ' 0 means the standard series. The queries use isnull, so a NULL column also
                ' counts as 0.
                Dim SpecModeNumber As Integer = 0

                ' Looked up with the type before mapping, so error messages name the type the
                ' caller asked for.
                Dim SerieInfo As SerieInfo = ERP.Documents.SerieInfo.SeriesDocumentsList(DocType)

                '-------------------------------------------------------------------------------------------------------------------------------
                '--- Jestlize company ma definovan specialni mod pro generovani polozek dokladu odvozenou od ciselne rady ---------------------
                '-------------------------------------------------------------------------------------------------------------------------------
                If (IDPartner > 0) Then
                    ' Special mode needs both partner settings to be on. For example,
                    ' VD_Faktura_Zahranicni becomes VDS_Faktura with the partner's SpecModeNumber.
                    ' Types not listed keep their DocType but still carry the number.
                    If Partners.Partner.SPECConfiguration(IDPartner) Then
                        If Partners.Partner.SPECDOCLineEnabled(IDPartner) Then


                            SpecModeNumber = Partners.Partner.SPECDOCLineNumber(IDPartner)

                            Select Case DocType
                                Case SeriesDocuments.VD_Faktura, SeriesDocuments.VD_Faktura_Zahranicni
                                    DocType = SeriesDocuments.VDS_Faktura

                                Case SeriesDocuments.VD_Dobropis, SeriesDocuments.VD_Dobropis_Zahranicni
                                    DocType = SeriesDocuments.VDS_Dobropis

                                Case SeriesDocuments.VD_Paragon, SeriesDocuments.VD_Paragon_Zahranicni
                                    DocType = SeriesDocuments.VDS_Paragon

                                Case SeriesDocuments.SD_Vydejka
                                    DocType = SeriesDocuments.SDS_Vydejka

                            End Select
                        End If
                    End If
                End If
' Target of the single retry without special mode further down.
RETRY_SEARCH:
                Using SqlCommand As New SQLCommand
                    Dim Reader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    ' @Date is the full requested instant including time, and @DateStart is the
                    ' midnight before it.
                    SqlCommand.Parameters.AddWithValue("@Date", RequestedDate)
                    SqlCommand.Parameters.AddWithValue("@DateStart", DateStart)

                    ' First pass looks only at rows for the session's own branch.
                    SqlCommand.CommandText = "SELECT Count(ID) from GLOBAL_CiselneRady WHERE " &
                          "		ID_Typ=" & CInt(DocType) & " AND " &
                          " 				isnull(SpecModeNumber,0) = " & SpecModeNumber & " AND " &
                          " 				Datum_Od<=@Date AND " &
                          " 				Datum_Do>=@DateStart  AND  " &
                          " 				ID_Stredisko=" & CSI.IDStredisko

                    rows = SqlCommand.ScalarInt32

                    If (rows = 1) Then
                        SqlCommand.CommandText = "SELECT ID from GLOBAL_CiselneRady WHERE " &
                              "		ID_Typ=" & CInt(DocType) & " AND " &
                              " 			isnull(SpecModeNumber,0) = " & SpecModeNumber & " AND " &
                              " 			Datum_Od<=@Date AND " &
                              " 			Datum_Do>=@DateStart AND " &
                              " 			ID_Stredisko=" & CSI.IDStredisko

                        IDSerie = SqlCommand.ScalarInt32

                    ElseIf (rows > 1) Then

                        ' Without interaction, the highest AutomatPreferred wins, then the highest
                        ' ID. For example, ID 10 with AutomatPreferred 1 beats ID 20 with NULL,
                        ' because NULL counts as 0.
                        If (UI Is Nothing) Or AutomationModeEnabled Then
                            SqlCommand.CommandText = "SELECT TOP 1 ID from GLOBAL_CiselneRady  WHERE " &
                                  " 						ID_Typ=" & CInt(DocType) & " AND " &
                                  " 		 				isnull(SpecModeNumber,0) = " & SpecModeNumber & " AND " &
                                  " 						Datum_Od<=@Date AND " &
                                  " 						Datum_Do>=@DateStart AND " &
                                  " 						ID_Stredisko=" & CSI.IDStredisko &
                                  " ORDER BY isnull(AutomatPreferred,0) Desc , ID Desc "

                            IDSerie = SqlCommand.ScalarInt32
                        Else

                            ' -1 from SelectSerie ends the lookup with an invalid Serie.
                            IDSerie = UI.SelectSerie(DocType, CSI.IDStredisko)
                            If IDSerie = -1 Then Return Serie
                        End If
                    Else
                        ' No branch row exists, so rows with ID_Stredisko=-1 are tried next;
                        ' Create makes such rows by default.
                        SqlCommand.CommandText = "SELECT Count(ID) from GLOBAL_CiselneRady WHERE " &
                             "  ID_Typ=" & CInt(DocType) & " AND " &
                             " 		isnull(SpecModeNumber,0) = " & SpecModeNumber & " AND " &
                             "        Datum_Od<=@Date AND " &
                             "        Datum_Do>=@DateStart AND " &
                             "        ID_Stredisko=-1"

                        rows = SqlCommand.ScalarInt32

                        If (rows = 1) Then
                            SqlCommand.CommandText = "SELECT ID from GLOBAL_CiselneRady WHERE " &
                                  "  ID_Typ=" & CInt(DocType) & " AND " &
                                  " 		isnull(SpecModeNumber,0) = " & SpecModeNumber & " AND " &
                                  "        Datum_Od<=@Date AND " &
                                  "        Datum_Do>=@DateStart AND " &
                                  "        ID_Stredisko=-1 "
                            IDSerie = SqlCommand.ScalarInt32

                        ElseIf (rows > 1) Then
                            If (UI Is Nothing) Or AutomationModeEnabled Then
                                SqlCommand.CommandText = "SELECT TOP 1 ID from GLOBAL_CiselneRady with (nolock) WHERE " &
                                                                         "  ID_Typ=" & CInt(DocType) & " AND " &
                                                                         " 		 isnull(SpecModeNumber,0) = " & SpecModeNumber & " AND " &
                                                                         "        Datum_Od<=@Date AND " &
                                                                         "        Datum_Do>=@DateStart AND " &
                                                                         "        ID_Stredisko=-1 " &
                                                                         "ORDER BY	isnull(AutomatPreferred,0) Desc , ID Desc "
                                IDSerie = SqlCommand.ScalarInt32
                            Else

                                IDSerie = UI.SelectSerie(DocType, -1)
                                If IDSerie = -1 Then Return Serie
                            End If
                        ElseIf rows = 0 Then


                            ' Nothing was found in special mode, so the search restarts for the
                            ' standard series. SpecModeNumber is then 0, so this jump can happen
                            ' at most once.
                            If SpecModeNumber > 0 Then
                                SpecModeNumber = 0
                                DocType = DocTypeOriginal
                                GoTo RETRY_SEARCH

                            End If

                            IDSerie = -1
                        End If
                    End If


                    ' Only a positive ID goes on to number generation; -1 falls through to the
                    ' error report.
                    If IDSerie > 0 Then
                        If Temp Then
                            ' Temp reads ID_Aktual as stored, which is the value the next final
                            ' call would hand out.
                            SqlCommand.CommandText = " SELECT * FROM GLOBAL_CiselneRady with (nolock) WHERE ID = " & IDSerie & " "
                        Else
                            ' One statement increments ID_Aktual and, through OUTPUT deleted,
                            ' returns the values from before the change. For example, a stored 41
                            ' is returned and the row now holds 42. A NULL counter is returned as
                            ' 0 and stored as 1. Because the read and the write happen together,
                            ' two callers do not get the same value.
                            SqlCommand.CommandText = "
	DECLARE @temp as Table (ID_Aktual int, NCount int, Prefix varchar(20), Sufix varchar(20))
	UPDATE		GLOBAL_CiselneRady 
	SET			ID_Aktual = isnull(ID_Aktual,0) + 1 
	OUTPUT		isnull(deleted.ID_Aktual, 0)	ID_Aktual, 
				isnull(deleted.NCount, 0)		NCount, 
				isnull(deleted.Prefix, '')		Prefix, 
				isnull(deleted.Sufix, '')		Sufix 
	INTO		@temp 
	WHERE		ID = " & IDSerie & " 
	SELECT		ID_Aktual, NCount, Prefix, Sufix FROM @Temp 
	"
                        End If

                        Reader = SqlCommand.ExecuteReader
                        If Reader.Read Then

                            Dim SerieNum As String = ""

                            ' Prefix, then the counter padded to NCount digits, then the suffix.
                            ' PadLeft never cuts digits: with NCount 4, 7 becomes 0007, but 12345
                            ' stays 12345. NCount 0 means no padding.
                            SerieNum = SerieNum & Reader("Prefix").ToString.Trim

                            SerieNum = SerieNum & Reader("ID_Aktual").ToString.ToInt32.ToString.PadLeft(Reader("NCount").ToString.ToInt32, "0"c)

                            SerieNum = SerieNum & Reader("Sufix").ToString.Trim

                            ' Replacements run over the whole assembled string, so placeholders
                            ' work in the prefix or the suffix, in either case. [S] uses the
                            ' session's branch number even when the series is a branch-wide -1
                            ' row.
                            If SerieNum.Contains("[YYYY]") Then SerieNum = SerieNum.Replace("[YYYY]", Date.Now.ToString("yyyy"))
                            If SerieNum.Contains("[yyyy]") Then SerieNum = SerieNum.Replace("[yyyy]", Date.Now.ToString("yyyy"))
                            If SerieNum.Contains("[YY]") Then SerieNum = SerieNum.Replace("[YY]", Date.Now.ToString("yy"))
                            If SerieNum.Contains("[yy]") Then SerieNum = SerieNum.Replace("[yy]", Date.Now.ToString("yy"))
                            If SerieNum.Contains("[S]") Then SerieNum = SerieNum.Replace("[S]", Branch.CisloStrediska(CSI.IDStredisko))
                            If SerieNum.Contains("[s]") Then SerieNum = SerieNum.Replace("[s]", Branch.CisloStrediska(CSI.IDStredisko))

                            ' Stores the type after mapping, which may be a VDS_ variant rather
                            ' than the requested type.
                            Serie = New Serie(DocType, SerieNum)
                        Else

                            ' The chosen ID returned no row, for example because it was deleted in
                            ' between.
                            If (UI Is Nothing) Or AutomationModeEnabled Then
                                Errors.Logger.LogEx(New Exception("ERROR: Document line (" & SerieInfo.Group & " - " & SerieInfo.Name & ") not set)!"), Reflection.MethodBase.GetCurrentMethod)
                            Else
                                UI.ReportError(SerieInfo)
                            End If

                        End If

                        Reader.Close()
                    Else
                        ' No series was found in either pass.
                        If (UI Is Nothing) Or AutomationModeEnabled Then
                            Errors.Logger.LogEx(New Exception("ERROR: Document line (" & SerieInfo.Group & " - " & SerieInfo.Name & ") not set)!"), Reflection.MethodBase.GetCurrentMethod)
                        Else
                            UI.ReportError(SerieInfo)
                        End If

                    End If
                End Using
            Catch ex As Exception
                ' Any exception is only logged. The Serie built so far, usually the invalid
                ' default, is returned.
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try

            Return Serie
        End Function
        ''' <summary>
        ''' Branch -1 makes a series shared by all branches, which GetSerie reaches through its
        ''' fallback pass.
        ''' </summary>
        Public Shared Function Create(DocType As SeriesDocuments) As Integer
            Return Create(DocType, -1)
        End Function
        Public Shared Function Create(DocType As SeriesDocuments, IDBranch As Integer) As Integer
            Try
                Using Sql As New SQLCommand
                    Dim IDSerie As Integer
                    ' The ID returned here is the key the UPDATE below fills in.
                    IDSerie = Database.Table.AddRow("GLOBAL_CiselneRady")
                    ' Defaults: Nazev is the current year, the series is valid from January 1 to
                    ' December 31 of this year, and the prefix is the type number as four digits.
                    ' NCount is 4, the counter starts at 1, and there is no special mode or
                    ' preference. For example, type 12 gives Prefix 0012 and Nahled 00120001.
                    Sql.CommandText = "UPDATE		GLOBAL_CiselneRady SET				Nazev='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(Date.Now.Year, 500) & "', " &
                        "					ID_Typ=" & CInt(DocType) & ", " &
                        "					ID_Stredisko=" & IDBranch & ", " &
                        "					Datum_Od=" & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(New Date(Date.Now.Year, 1, 1)) & ", " &
                        "					Datum_Do=" & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(New Date(Date.Now.Year, 12, 31)) & ", " &
                        "					Prefix='" & CInt(DocType).ToString("#0000") & "', " &
                        "					Sufix='" & "', " &
                        "					NCount=" & 4 & ", " &
                        "					ID_Aktual=" & 1 & ", " &
                        "					Nahled='" & ElvaLia.SQLClient.Utils.Strings.CorrectSQLString(CInt(DocType).ToString("#0000") & "0001", 150) & "', " &
                        "					SpecModeNumber=" & 0 & ", " &
                        "					AutomatPreferred=" & 0 & " WHERE		ID=" & IDSerie

                    Sql.ExecuteNonQuery()
                    Return IDSerie
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                ' -1 tells the caller that no series was created.
                Return -1
            End Try
        End Function
        ''' <summary>
        ''' Sets ID_Aktual to 1 on every series of this type for the session's branch whose period
        ''' overlaps the day. It does not filter on SpecModeNumber, so special series are reset too.
        ''' Branch-wide -1 rows are not touched.
        ''' </summary>
        Public Shared Sub Reset(CSI As Session, DruhDokladuID As SeriesDocuments, Datum As Date)
            Try
                Using Sql As New SQLCommand
                    ' Unlike GetSerie, the upper bound is the end of the day, so a series starting
                    ' later that day also matches.
                    Sql.Parameters.AddWithValue("@DateEnd", New Date(Datum.Year, Datum.Month, Datum.Day, 23, 59, 59))
                    Sql.Parameters.AddWithValue("@DateStart", New Date(Datum.Year, Datum.Month, Datum.Day, 0, 0, 0))
                    Sql.CommandText = "UPDATE		GLOBAL_CiselneRady SET				ID_Aktual=1 WHERE		" &
                    "ID_Typ=" & CInt(DruhDokladuID) & " AND " &
                    "					Datum_Od<=@DateEnd AND " &
                    "					Datum_Do>=@DateStart AND " &
                    "					ID_Stredisko=" & CSI.IDStredisko & " "
                    Sql.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub
    End Class
End Namespace
