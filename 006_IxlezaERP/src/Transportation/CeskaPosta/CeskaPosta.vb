' Keeps a database table of post office branches in step with the Czech Post web service, and
' reads single rows back from it. The scheduled task goes through every value of a postcode enum
' and downloads one XML record for each. It turns each record into an update-or-insert statement,
' adds that to a shared text batch, and sends the batch once 100 statements have built up. Each
' row written is stamped with the run's start ticks. Only after the final flush are rows carrying
' any other stamp archived, so that flush has to come before the archiving step.
Imports Ixleza.ERP.Transportation._Base
Imports Ixleza.ERP.Transportation.Enums
Imports Ixleza.ElvaLia.SQLClient
Imports System.Net
Imports Ixleza.ERP.Secretary
Imports System.Text

Namespace Transportation.CeskaPosta
	Public Class CeskaPosta

    ''' <summary>
    ''' Returns the ZIPCode column of the branch row whose ID equals IDPoddoprava. If the query
    ''' throws, it logs the error and returns an empty string, so callers must treat "" as not found
    ''' or failed.
    ''' </summary>
    Public Shared ReadOnly Property GetBranchID(IDPoddoprava As Integer) As String
      Get
        Using io As New Ixleza.ElvaLia.SQLClient.SQLCommand
          Try
            io.CommandText = "SELECT ZIPCode FROM DOPRAVA_CIS_CeskaPosta_Branches WITH (NOLOCK) WHERE ID=" & IDPoddoprava
            Return io.ScalarString
          Catch ex As Exception
            Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            Return ""
          End Try
        End Using
      End Get
    End Property

  End Class

  ''' <summary>
  ''' Scheduled task that refreshes the branch table. RunTask produces SQL text and FlushBatch
  ''' consumes it, and the two communicate only through the three fields below.
  ''' </summary>
  Public Class UpdatePostBranchesTask
    Inherits Ixleza.ERP.Processing.Scheduller.Task

    ''' <summary>
    ''' Holds statements that have not yet been sent. It is emptied together with ActualCount, and
    ''' only after a successful execution.
    ''' </summary>
    Private SQLBatch As String = ""
    ''' <summary>
    ''' Number of per-postcode statements gathered before FlushBatch is called from inside the loop.
    ''' </summary>
    Private BatchCount As Integer = 100
    Private ActualCount As Integer = 0

    Sub New()
      MyBase.New(156464532, "Import poboček České pošty ")
    End Sub

    Public Overrides ReadOnly Property ConfigType As Processing.Scheduller.TaskBase.ConfigTypes
      Get
        Return Processing.Scheduller.TaskBase.ConfigTypes.Params
      End Get
    End Property

    Public Overrides ReadOnly Property Config As Config.TaskInfoConfiguration
      Get
        Return Nothing
      End Get
    End Property

    Public Overrides ReadOnly Property LicenceLevel As Licencing.LicenceLevels
      Get
        Return Licencing.LicenceLevels.Lite
      End Get
    End Property

    ''' <summary>
    ''' Sends the whole batch as one command. An empty batch does nothing, so the extra call after
    ''' the loop is harmless when the count has just hit the threshold. The counters are reset only
    ''' after ExecuteNonQuery returns. On failure the text stays in place and the exception goes up
    ''' to RunTask's handler.
    ''' </summary>
    Private Sub FlushBatch()
      Try
        If SQLBatch.Length > 0 Then
          Using io As New SQLCommand()
            io.CommandText = SQLBatch
            io.ExecuteNonQuery(3)
            ActualCount = 0
            SQLBatch = ""
          End Using
        End If
      Catch ex As Exception
        Throw ex
      End Try
    End Sub

    ''' <summary>
    ''' Archives every row whose SessionID differs from the given stamp. It must run only after all
    ''' batches have been sent, or rows still waiting in SQLBatch would carry an older stamp and be
    ''' archived.
    ''' </summary>
    Private Sub CheckDeleted(SessionID As Long)
      Try
        Using Io As New SQLCommand
          ' Every row not stamped with this run's ticks gets archived. That includes postcodes
          ' that returned nothing, or that are no longer in the enum.
          Io.CommandText = "UPDATE DOPRAVA_CIS_CeskaPosta_Branches SET Archived=1 WHERE SessionID<>" & SessionID
          Io.ExecuteNonQuery(3)
        End Using
      Catch ex As Exception
        Throw ex
      End Try
    End Sub

    ''' <summary>
    ''' Returns the trimmed inner text at XMLPath under n. It returns "" when n is Nothing, when the
    ''' path matches nothing, or when selection throws, so callers never receive Nothing.
    ''' </summary>
    Private Function ReadXMLNode(n As Xml.XmlNode, XMLPath As String) As String
      Try
        If n Is Nothing Then Return ""
        If n.SelectSingleNode(XMLPath) IsNot Nothing Then
          Return Trim(n.SelectSingleNode(XMLPath).InnerText)
        Else
          Return ""
        End If
      Catch ex As Exception
        Return ""
      End Try
    End Function

    Protected Overrides Sub RunTask()
      Try

        Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate._textinfo, "Zahájen import poboček České pošty")

        ' The tick count serves as this run's session stamp. It is written into every row touched
        ' and later compared by CheckDeleted.
        Dim ImportStart = Date.Now.Ticks

        Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate._textinfo, "Načtení informací o pobočkách České pošty z číselníku PSČ")

        Using io = New WebClient()
          Dim ReqCount As Integer = 0
          ' Each enum value is used twice: as the postCode query argument and as the ZIPCode key
          ' in the table.
          For Each z As Integer In [Enum].GetValues(GetType(Enums.CZ_ZIPCodes_ToPost_DeliveryPoint))
            Dim d() As Byte = Nothing
            ReqCount += 1
            ' ReqCount is raised before this check. The first one-second pause therefore comes
            ' before the 101st download. The counter restarts at 0 on that request, so later
            ' pauses fall once per 101 downloads (before the 202nd, the 303rd, and so on).
            If ReqCount > 100 Then
              Threading.Thread.Sleep(1000)
              ReqCount = 0
            End If
            Dim repeat As Boolean = False
            Try
              d = io.DownloadData("https://b2c.cpost.cz/services/PostOfficeInformation/getDataAsXml?postCode=" & z)
            Catch ex As Exception
              ' A failed download is logged and the postcode skipped. Its existing row keeps its
              ' data and is stamped with this run's ticks, so CheckDeleted does not archive it.
              Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
              Using s As New SQLCommand
                s.CommandText = "UPDATE DOPRAVA_CIS_CeskaPosta_Branches SET SessionID=" & s.AddParameter("@SessionID", SqlDbType.BigInt, ImportStart) & " WHERE ZIPCode=" & s.AddParameter("@ZIPCode", SqlDbType.Int, z)
                s.ExecuteNonQuery(3)
              End Using
              d = Nothing
            End Try
            ' d is Nothing only when the download failed and the catch above has already restamped
            ' the existing row.
            If d IsNot Nothing Then
              Dim str = Encoding.UTF8.GetString(d)
              Dim xml As New Xml.XmlDocument
              ' With no resolver, the parser does not fetch external resources that the response
              ' refers to. If LoadXml throws on malformed text, the whole loop ends in the outer
              ' handler. The remaining postcodes, the unsent batch and the archiving step are then
              ' all skipped.
              xml.XmlResolver = Nothing
              xml.LoadXml(str)

              ' xrn is Nothing when the response lacks this element. Every ReadXMLNode call then
              ' yields "", and a row is still written with empty text fields.
              Dim xrn = xml.SelectSingleNode("/postOfficeInformations/postOfficeInformation")

              Dim _PostName As String = ReadXMLNode(xrn, "attributes/name")
              Dim _Street As String = ReadXMLNode(xrn, "attributes/street")
              Dim _PostPart As String = ReadXMLNode(xrn, "attributes/cityPart")
              Dim _Number1 As String = ReadXMLNode(xrn, "attributes/houseNumber")
              Dim _Number2 As String = ReadXMLNode(xrn, "attributes/houseNumberLetter")
              Dim _Number3 As String = ReadXMLNode(xrn, "attributes/orientationNumber")
              Dim _Number4 As String = ReadXMLNode(xrn, "attributes/orientationNumberLetter")
              Dim _District As String = ReadXMLNode(xrn, "attributes/district")
              Dim _Region As String = ReadXMLNode(xrn, "attributes/region")
              Dim _Email As String = ReadXMLNode(xrn, "attributes/email")
              Dim _Phone As String = ReadXMLNode(xrn, "attributes/phone")

              Dim _lat As Double = Utils.Numeric.ToDouble(Trim(ReadXMLNode(xrn, "attributes/latitude")))
              Dim _lng As Double = Utils.Numeric.ToDouble(Trim(ReadXMLNode(xrn, "attributes/longitude")))

              ' Each flag is set when its element reads as an integer above zero, and cleared
              ' otherwise, including when the element is missing.
              Dim _PAccess As Boolean = If(ReadXMLNode(xrn, "attributes/publicAccess").ToInt32(0) > 0, 1, 0)
              Dim _Parking As Boolean = If(ReadXMLNode(xrn, "attributes/parking").ToInt32(0) > 0, 1, 0)
              Dim _ATM As Boolean = If(ReadXMLNode(xrn, "attributes/atmCSOB").ToInt32(0) > 0, 1, 0)
              Dim _CZechPoint As Boolean = If(ReadXMLNode(xrn, "attributes/czechPoint").ToInt32(0) > 0, 1, 0)
              Dim _press As Boolean = If(ReadXMLNode(xrn, "attributes/pressSale").ToInt32(0) > 0, 1, 0)
              Dim _Highway As Boolean = If(ReadXMLNode(xrn, "attributes/stickerHighway").ToInt32(0) > 0, 1, 0)
              Dim _Copy As Boolean = If(ReadXMLNode(xrn, "attributes/copyService").ToInt32(0) > 0, 1, 0)
              Dim _BetService As Boolean = If(ReadXMLNode(xrn, "attributes/betTerminal").ToInt32(0) > 0, 1, 0)
              Dim _ExchageOffice As Boolean = If(ReadXMLNode(xrn, "attributes/exchangeOffice").ToInt32(0) > 0, 1, 0)
              Dim _WestUnion As Boolean = If(ReadXMLNode(xrn, "attributes/westernUnion").ToInt32(0) > 0, 1, 0)
              Dim _RecParcels As Boolean = If(ReadXMLNode(xrn, "attributes/receivingParcelsPostEntriesAndPayingBills").ToInt32(0) > 0, 1, 0)

              ' Maps the day number (1 = Monday through 7 = Sunday) to that day's opening-hours
              ' text.
              Dim dow As New Generic.Dictionary(Of Integer, String)

              Dim dind As Integer = 0

              ' Days are collected from the first postOfficeInformation element, the same one read
              ' above. A second entry for the same day makes dow.Add throw, which ends the run.
              For Each n As Xml.XmlNode In xml.SelectNodes("/postOfficeInformations/postOfficeInformation[1]/openingHours/day")
                Dim hoo As String = ""
                ' dind is reset for each day element, so an element with an unrecognised name
                ' cannot reuse the previous day's number.
                dind = 0
                Try
                  Dim d11 = ReadXMLNode(n, "since1")
                  Dim d12 = ReadXMLNode(n, "to1")
                  ' The first interval is written only when since1 has text. If since1 is empty,
                  ' to1 is dropped even when it is present.
                  If Trim(d11).Length > 0 Then
                    hoo &= d11 & " - " & d12
                  End If
                Catch ex As Exception

                End Try
                Try
                  Dim d21 = ReadXMLNode(n, "since2")
                  Dim d22 = ReadXMLNode(n, "to2")
                  ' Example: since1 08:00, to1 12:00, since2 13:00, to2 17:00 gives "08:00 -
                  ' 12:00, 13:00 - 17:00". If only the second pair is present, the result is
                  ' "13:00 - 17:00" with no leading comma.
                  If hoo.Length > 0 And Trim(d21).Length > 0 Then
                    hoo &= ", " & d21 & " - " & d22
                  ElseIf Trim(d21).Length > 0 Then
                    hoo &= d21 & " - " & d22
                  Else
                    ' Reached when since2 is empty. This appends a space followed by to2. When to2
                    ' is also empty, the Trim below removes the space. When to2 has text, it stays
                    ' after the first interval, e.g. "08:00 - 12:00 17:00".
                    hoo &= d21 & " " & d22
                  End If
                Catch ex As Exception

                End Try
                ' If the name attribute is missing, Attributes("name") is Nothing and .Value
                ' throws, which ends the run in the outer handler. Names outside the seven listed
                ' leave dind at 0 and are skipped below.
                Select Case n.Attributes("name").Value
                  Case "monday"
                    dind = 1
                  Case "tuesday"
                    dind = 2
                  Case "wednesday"
                    dind = 3
                  Case "thursday"
                    dind = 4
                  Case "friday"
                    dind = 5
                  Case "saturday"
                    dind = 6
                  Case "sunday"
                    dind = 7
                End Select
                hoo = Trim(hoo)
                If dind > 0 Then
                  dow.Add(dind, hoo)
                End If
              Next

              Dim sql = ""
              ' The statement checks at execution time whether the postcode already has a row. If
              ' so, it updates that row; otherwise it inserts one. Repeated runs therefore do not
              ' duplicate postcodes.
              sql = "    IF EXISTS (SELECT * FROM DOPRAVA_CIS_CeskaPosta_Branches with (nolock) WHERE ZIPCode=" & z & ") " & vbNewLine
              sql &= "   BEGIN " & vbNewLine
              sql &= "   UPDATE DOPRAVA_CIS_CeskaPosta_Branches SET " & vbNewLine
              sql &= "   PostName='" & Utils.Strings.CorrectSQLString(_PostName, 100) & "', " & vbNewLine
              sql &= "   Street='" & Utils.Strings.CorrectSQLString(_Street, 150) & "', " & vbNewLine
              sql &= "   StreetNo='" & Utils.Strings.CorrectSQLString(_Number1 & _Number2, 20) & "', " & vbNewLine
              sql &= "   StreetOrientNo='" & Utils.Strings.CorrectSQLString(_Number3 & _Number4, 20) & "', " & vbNewLine
              sql &= "   CityPart='" & Utils.Strings.CorrectSQLString(_PostPart, 100) & "', " & vbNewLine
              sql &= "   DistrictName='" & Utils.Strings.CorrectSQLString(_District, 100) & "', " & vbNewLine
              sql &= "   RegionName='" & Utils.Strings.CorrectSQLString(_Region, 100) & "', " & vbNewLine
              sql &= "   Email='" & Utils.Strings.CorrectSQLString(_Email, 100) & "', " & vbNewLine
              sql &= "   Phone='" & Utils.Strings.CorrectSQLString(_Phone, 100) & "', " & vbNewLine
              sql &= "   Lat=" & Utils.Numeric.ToSQLFormat((_lat)) & ", " & vbNewLine
              sql &= "   Lng=" & Utils.Numeric.ToSQLFormat((_lng)) & ", " & vbNewLine
              sql &= "   Atm=" & If(_ATM, "1", "0") & ", " & vbNewLine
              sql &= "   CzechPoint=" & If(_CZechPoint, "1", "0") & ", " & vbNewLine
              sql &= "   PressSale=" & If(_press, "1", "0") & ", " & vbNewLine
              sql &= "   HighwaySticker=" & If(_Highway, "1", "0") & ", " & vbNewLine
              sql &= "   CopyService=" & If(_Copy, "1", "0") & ", " & vbNewLine
              sql &= "   betTerminal=" & If(_BetService, "1", "0") & ", " & vbNewLine
              sql &= "   exchangeOffice=" & If(_ExchageOffice, "1", "0") & ", " & vbNewLine
              sql &= "   westernUnion=" & If(_WestUnion, "1", "0") & ", " & vbNewLine
              sql &= "   recParcels=" & If(_RecParcels, "1", "0") & ", " & vbNewLine
              sql &= "   PublicAccess=" & If(_PAccess, "1", "0") & ", " & vbNewLine
              sql &= "   Parking=" & If(_Parking, "1", "0") & ", " & vbNewLine
              ' Days absent from dow are written as empty strings, so hours left over from an
              ' earlier import are overwritten.
              sql &= "   MoOpen='" & If(dow.ContainsKey(1), Utils.Strings.CorrectSQLString(dow(1), 50), "") & "', " & vbNewLine
              sql &= "   TuOpen='" & If(dow.ContainsKey(2), Utils.Strings.CorrectSQLString(dow(2), 50), "") & "', " & vbNewLine
              sql &= "   WeOpen='" & If(dow.ContainsKey(3), Utils.Strings.CorrectSQLString(dow(3), 50), "") & "', " & vbNewLine
              sql &= "   ThOpen='" & If(dow.ContainsKey(4), Utils.Strings.CorrectSQLString(dow(4), 50), "") & "', " & vbNewLine
              sql &= "   FrOpen='" & If(dow.ContainsKey(5), Utils.Strings.CorrectSQLString(dow(5), 50), "") & "', " & vbNewLine
              sql &= "   SaOpen='" & If(dow.ContainsKey(6), Utils.Strings.CorrectSQLString(dow(6), 50), "") & "', " & vbNewLine
              sql &= "   SuOpen='" & If(dow.ContainsKey(7), Utils.Strings.CorrectSQLString(dow(7), 50), "") & "', " & vbNewLine
              ' Stamping the row with this run's ticks keeps it out of CheckDeleted. Archived=0
              ' brings back a row archived by an earlier run once its postcode returns data again.
              sql &= "   SessionID=" & ImportStart & ", " & vbNewLine
              sql &= "   Archived=0 WHERE ZIPCode=" & z & "; " & vbNewLine
              sql &= "   END " & vbNewLine
              sql &= "   ELSE " & vbNewLine
              sql &= "   BEGIN " & vbNewLine
              ' INSERT ... SELECT has no column list, so the values below must follow the table's
              ' physical column order: ID, ZIPCode, the text fields, Lat, Lng, the flags, the
              ' seven day columns, SessionID, Archived.
              sql &= "   INSERT INTO DOPRAVA_CIS_CeskaPosta_Branches SELECT " & vbNewLine
              ' The new ID is the current maximum plus one, or 1 on an empty table. Statements in
              ' a batch run in sequence, so each insert sees the IDs added by the inserts before
              ' it in the same batch.
              sql &= "   isNull((SELECT MAX(ID) FROM DOPRAVA_CIS_CeskaPosta_Branches with (nolock)),0)+1," & vbNewLine
              sql &= "   " & (z) & ", " & vbNewLine
              sql &= "   '" & Utils.Strings.CorrectSQLString(_PostName, 100) & "', " & vbNewLine
              sql &= "   '" & Utils.Strings.CorrectSQLString(_Street, 150) & "', " & vbNewLine
              sql &= "   '" & Utils.Strings.CorrectSQLString(_Number1 & _Number2, 20) & "', " & vbNewLine
              sql &= "   '" & Utils.Strings.CorrectSQLString(_Number3 & _Number4, 20) & "', " & vbNewLine
              sql &= "   '" & Utils.Strings.CorrectSQLString(_PostPart, 100) & "', " & vbNewLine
              sql &= "   '" & Utils.Strings.CorrectSQLString(_District, 100) & "', " & vbNewLine
              sql &= "   '" & Utils.Strings.CorrectSQLString(_Region, 100) & "', " & vbNewLine
              sql &= "   '" & Utils.Strings.CorrectSQLString(_Email, 100) & "', " & vbNewLine
              sql &= "   '" & Utils.Strings.CorrectSQLString(_Phone, 100) & "', " & vbNewLine
              sql &= "   " & Utils.Numeric.ToSQLFormat((_lat)) & ", " & vbNewLine
              sql &= "   " & Utils.Numeric.ToSQLFormat((_lng)) & ", " & vbNewLine
              sql &= "   " & If(_ATM, "1", "0") & ", " & vbNewLine
              sql &= "   " & If(_CZechPoint, "1", "0") & ", " & vbNewLine
              sql &= "   " & If(_press, "1", "0") & ", " & vbNewLine
              sql &= "   " & If(_Highway, "1", "0") & ", " & vbNewLine
              sql &= "   " & If(_Copy, "1", "0") & ", " & vbNewLine
              sql &= "   " & If(_BetService, "1", "0") & ", " & vbNewLine
              sql &= "   " & If(_ExchageOffice, "1", "0") & ", " & vbNewLine
              sql &= "   " & If(_WestUnion, "1", "0") & ", " & vbNewLine
              sql &= "   " & If(_RecParcels, "1", "0") & ", " & vbNewLine
              sql &= "   " & If(_PAccess, "1", "0") & ", " & vbNewLine
              sql &= "   " & If(_Parking, "1", "0") & ", " & vbNewLine
              sql &= "   '" & If(dow.ContainsKey(1), Utils.Strings.CorrectSQLString(dow(1), 50), "") & "', " & vbNewLine
              sql &= "   '" & If(dow.ContainsKey(2), Utils.Strings.CorrectSQLString(dow(2), 50), "") & "', " & vbNewLine
              sql &= "   '" & If(dow.ContainsKey(3), Utils.Strings.CorrectSQLString(dow(3), 50), "") & "', " & vbNewLine
              sql &= "   '" & If(dow.ContainsKey(4), Utils.Strings.CorrectSQLString(dow(4), 50), "") & "', " & vbNewLine
              sql &= "   '" & If(dow.ContainsKey(5), Utils.Strings.CorrectSQLString(dow(5), 50), "") & "', " & vbNewLine
              sql &= "   '" & If(dow.ContainsKey(6), Utils.Strings.CorrectSQLString(dow(6), 50), "") & "', " & vbNewLine
              sql &= "   '" & If(dow.ContainsKey(7), Utils.Strings.CorrectSQLString(dow(7), 50), "") & "', " & vbNewLine
              sql &= "   " & (ImportStart) & ", " & vbNewLine
              sql &= "   0; " & vbNewLine
              sql &= "   END " & vbNewLine


              ' Statements are only added here. Nothing reaches the database until FlushBatch
              ' runs.
              SQLBatch += sql
              ActualCount += 1

              ' With BatchCount 100, the 100th statement triggers a send and the counter returns
              ' to 0. For example, 250 successful postcodes give two sends in the loop and 50
              ' statements left for the final flush.
              If ActualCount >= BatchCount Then
                FlushBatch()
              End If

            End If

          Next
          ' Sends whatever remains after the last full batch. This must finish before
          ' CheckDeleted, which relies on every row from this run already carrying the new stamp.
          FlushBatch()
        End Using

        ' Archiving is reached only when the loop and the final flush both succeed. An earlier
        ' exception skips it, so a failed run never archives rows.
        Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate._textinfo, "Kontrola a archivace zrušených poboček.")
        'Proc provádím probovredu - kontrolu po poboćce?
        'Protože používám nekorektní metodika zavádění odstávek, kdy jsou např. v říjnu 2022 převedeny pobočky neexistující od 2019 a následně archivovány a nejsou dostupné!
        CheckDeleted(ImportStart)

        Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate._textinfo, "Import poboček České pošty dokončen")
      Catch ex As Exception
        ' The exception is reported as an error event and not rethrown. A failed import therefore
        ' ends RunTask normally, with its message and stack text in the event.
        Beacon.Controler.UIPrivate.AddEvent(Beacon.EventsPrivate._errinfo, "Import poboček České pošty skončil s chybou! " & vbNewLine & ex.ToString)
      End Try
    End Sub

  End Class


End Namespace
