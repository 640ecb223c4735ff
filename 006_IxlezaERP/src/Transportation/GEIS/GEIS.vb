' Shared GEIS helpers used when preparing shipments. GetRouten_Trasa maps a country and postal
' code to a depot and delivery route by querying both route tables filled by the import classes.
' GetTrackingNumberControlChar computes a check digit for an 11-digit tracking number. The
' GetStringFormated_Parcel family pads, cuts or reformats values into fixed-width fields, and
' GetMonthMark maps a month to a letter. Read-only properties fetch pickup settings per transport
' and GEIS service options per contact. Every database error is logged and replaced by a default
' value.
Imports Ixleza.ERP.Transportation.Base
Imports Ixleza.ERP.Transportation.Enums
Imports Ixleza.ElvaLia

Namespace Transportation.GEIS
    ''' <summary> Geis General options </summary>
    Public Class GEIS

        ''' <summary> Vrací hodnotu cisla depa a Dorucovaci trasy podle zadaneho kodu zeme a PSC </summary>
        Public Shared Function GetRouten_Trasa(KodZeme As String, PSC As String) As RouteData

            ' Returns a RouteData in every case: the first matching row, or "000" and "0000" when
            ' nothing matches or the query fails.
            Using cmd = New ElvaLia.SQLClient.SQLCommand()
                Dim Result As New RouteData
                Try

                    ' Both route tables are combined with UNION, which also drops duplicate rows.
                    ' A non-numeric lower bound becomes 0 and a non-numeric upper bound becomes
                    ' 9999999999, so such a range stays open at that end. KodZeme is compared with
                    ' LIKE, so any wildcard characters in it act as a pattern.
                    Dim Sql As String = "SELECT * FROM ( " &
                                        " SELECT CisloDepa, DorucovaciTrasa, CASE WHEN ISNUMERIC(PSC_OD) = 1 THEN CAST(PSC_OD AS INT) ELSE 0 END as PSCOD, CASE WHEN ISNUMERIC(PSC_DO) = 1 THEN CAST(PSC_DO AS INT) ELSE 9999999999 END as PSCDO " &
                                        " FROM ( SELECT * FROM DOPRAVA_Routen_Trasy_GEIS_Export WITH (NOLOCK) UNION SELECT * FROM DOPRAVA_Routen_Trasy_GEIS_Vnitro WITH (NOLOCK) ) VsechnyDATA " &
                                        " WHERE KodZeme Like '" & KodZeme.ToUpper.Replace("'", "''") & "' " &
                                        ") ZEME "

                    ' The range filter is appended only when PSC compares equal to its ToInt32
                    ' value. Otherwise every route of the country qualifies. For example, PSC
                    ' "11000" matches a row with PSCOD 10000 and PSCDO 19999.
                    Select Case PSC
                        Case TypeExtensions.ToInt32(PSC)
                            Sql &= " WHERE PSCOD  <= " & TypeExtensions.ToInt32(PSC) & " AND PSCDO  >=  " & TypeExtensions.ToInt32(PSC)
                    End Select

                    cmd.CommandText = Sql

                    ' Only the first row read is used. There is no ORDER BY, so when several rows
                    ' match, which one comes first is left to the database.
                    If cmd.Read Then
                        ' Pads to fixed widths, so a depot "5" becomes "005" and a route "12"
                        ' becomes "0012".
                        Result.CisloDepa = cmd.Reader("CisloDepa").ToString.Trim.PadLeft(3, "0")
                        Result.DorucovaciTrasa = cmd.Reader("DorucovaciTrasa").ToString.Trim.PadLeft(4, "0")
                    Else
                        Result.CisloDepa = "000"
                        Result.DorucovaciTrasa = "0000"
                    End If

                    Return Result

                Catch ex As Exception
                    Ixleza.ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                    Result.CisloDepa = "000"
                    Result.DorucovaciTrasa = "0000"
                    Return Result
                End Try
            End Using

        End Function

        ''' <summary>
        ''' Returns -1 when the trimmed number is not exactly 11 characters long or when an
        ''' exception occurs. Otherwise it returns a digit from 0 to 9.
        ''' </summary>
        Public Shared Function GetTrackingNumberControlChar(TrackingNumber As String) As Integer
            Try

                If TrackingNumber.Trim.Length <> 11 Then
                    Return (-1)
                End If
                TrackingNumber = TrackingNumber.Trim

                Dim SC0 As Integer = TypeExtensions.ToInt32(TrackingNumber.Substring(0, 1))
                Dim SC1 As Integer = TypeExtensions.ToInt32(TrackingNumber.Substring(1, 1))
                Dim SC2 As Integer = TypeExtensions.ToInt32(TrackingNumber.Substring(2, 1))
                Dim SC3 As Integer = TypeExtensions.ToInt32(TrackingNumber.Substring(3, 1))
                Dim SC4 As Integer = TypeExtensions.ToInt32(TrackingNumber.Substring(4, 1))
                Dim SC5 As Integer = TypeExtensions.ToInt32(TrackingNumber.Substring(5, 1))
                Dim SC6 As Integer = TypeExtensions.ToInt32(TrackingNumber.Substring(6, 1))
                Dim SC7 As Integer = TypeExtensions.ToInt32(TrackingNumber.Substring(7, 1))
                Dim SC8 As Integer = TypeExtensions.ToInt32(TrackingNumber.Substring(8, 1))
                Dim SC9 As Integer = TypeExtensions.ToInt32(TrackingNumber.Substring(9, 1))
                Dim SC10 As Integer = TypeExtensions.ToInt32(TrackingNumber.Substring(10, 1))


                ' Digits at even positions are weighted 3 and those at odd positions 1, and 1 is
                ' added. For example, "12345678901" gives (1+3+5+7+9+1)*3 + (2+4+6+8+0) + 1 = 99,
                ' and 10 - 99 Mod 10 = 1.
                Dim RV As Integer = (10 - ((SC0 + SC2 + SC4 + SC6 + SC8 + SC10) * 3 + SC1 + SC3 + SC5 + SC7 + SC9 + 1) Mod 10)

                ' A weighted sum ending in 0 would give 10, which is folded back to the single
                ' digit 0.
                If RV = 10 Then Return (0)

                Return (RV)

            Catch ex As Exception
                Ixleza.ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return (-1)
            End Try
        End Function

#Region "Default sender options"

        ''' <summary> Vraci GEIS => PSC svozu pro zadanu dopravu </summary>
        Public Shared ReadOnly Property GEIS_SvozPSC(IDDoprava As Int32) As String
            Get
                Using Cmd = New ElvaLia.SQLClient.SQLCommand()
                    Try
                        ' The transport ID is concatenated as an integer. An empty string is
                        ' returned if the query throws.
                        Cmd.CommandText = "SELECT GEIS_PSC_Svoz FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                        Return Cmd.ScalarString
                    Catch ex As Exception
                        Ixleza.ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                        Return ("")
                    End Try
                End Using
            End Get
        End Property

        ''' <summary> Vraci GEIS => Stat svozu pro zadanu dopravu </summary>
        Public Shared ReadOnly Property GEIS_SvozStat(IDDoprava As Int32) As String
            Get
                Using cmd = New ElvaLia.SQLClient.SQLCommand()
                    Try
                        cmd.CommandText = "SELECT GEIS_Stat_Svoz FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava

                        Dim Result As String = ""

                        Result = cmd.ScalarString

                        ' An empty or blank setting falls back to "CZ", which is also the value
                        ' returned on error.
                        If Result.Trim.Length = 0 Then Result = "CZ"

                        Return Result

                    Catch ex As Exception
                        Ixleza.ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                        Return ("CZ")
                    End Try

                End Using

            End Get
        End Property
#End Region

#Region "Parcel Data Formater"
        Public Shared Function GetNormalizedString(ByVal Input As String) As String
            ' Empty or whitespace-only input returns a single space rather than an empty string.
            ' Tabs and line breaks are removed from any other input, and the result is trimmed.
            If Input.Trim.Length = 0 Then Return (" ")
            Input = Input.Replace(vbTab, "").Replace(vbCr, "").Replace(vbLf, "")
            Return (System.Text.RegularExpressions.Regex.Replace(Input, "[^A-Ža-ž 0-9]*-/!@#$%&()", String.Empty).Trim)
        End Function

        ''' <summary>
        ''' Produces a left-aligned field of exactly MaxLenght characters. For example, "ABC" with 5
        ''' gives "ABC  " and "ABCDEFG" with 5 gives "ABCDE".
        ''' </summary>
        Public Shared Function GetStringFormated_Parcel_AN(ByVal input As String, MaxLenght As Int32) As String
            input = GetNormalizedString(input)
            input = input.PadRight(MaxLenght, " ")
            If MaxLenght < input.Trim.Length Then Return (input.Substring(0, MaxLenght))
            Return (input)
        End Function

        ''' <summary>
        ''' Right-aligns with leading zeros and keeps the rightmost characters when the input is too
        ''' long. For example, "123" with 5 gives "00123" and "1234567" with 5 gives "34567".
        ''' </summary>
        Public Shared Function GetStringFormated_Parcel_CC(ByVal input As String, MaxLenght As Int32) As String
            input = GetNormalizedString(input)
            input = input.PadLeft(MaxLenght, "0")
            If MaxLenght < input.Trim.Length Then Return (input.Substring(input.Length - MaxLenght, MaxLenght))
            Return (input)
        End Function

        Public Shared Function GetStringFormated_Parcel_KD(ByVal input As DateTime) As String
            Return input.ToString("yyyyMMdd")
        End Function

        ''' <summary>
        ''' Both "." and "," are treated as the decimal separator of the current culture. The value
        ''' is formatted with two decimals and the separator is removed, so "12.5" with 8 gives
        ''' "00001250". Text that does not parse leaves the value at 0, which gives "000" before
        ''' padding.
        ''' </summary>
        Public Shared Function GetStringFormated_Parcel_FP(ByVal input As String, MaxLenght As Int32) As String
            input = GetNormalizedString(input)
            Dim HodnotaString As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            Dim HOdnota As Double
            Double.TryParse(input.Replace(".", HodnotaString).Replace(",", HodnotaString), HOdnota)
            Dim ReturnString As String = HOdnota.ToString("#0.00").ToString
            ReturnString = ReturnString.Replace(HodnotaString, "")
            Return ReturnString.PadLeft(MaxLenght, "0")
        End Function

        Public Shared Function GetEmptyStringFormated_Parcel(Lenght As Int32) As String
            Return "".PadRight(Lenght, " ")
        End Function

        ''' <summary>
        ''' Works like the AN format but first removes every space. For example, "123 45" with 6
        ''' gives "12345 ".
        ''' </summary>
        Public Shared Function GetStringFormated_Parcel_TC(ByVal input As String, MaxLenght As Int32) As String
            input = GetNormalizedString(input)
            If input.Contains(" ") Then input = input.Replace(" ", "")
            input = input.PadRight(MaxLenght, " ")
            If MaxLenght < input.Trim.Length Then Return (input.Substring(0, MaxLenght))
            Return (input)
        End Function
#End Region

        ''' <summary>
        ''' Months 1 to 12 map to the letters a to l. Any other value also returns "a".
        ''' </summary>
        Public Shared Function GetMonthMark(ByVal Month As Int32) As String
            Select Case Month
                Case 1 : Return ("a")
                Case 2 : Return ("b")
                Case 3 : Return ("c")
                Case 4 : Return ("d")
                Case 5 : Return ("e")
                Case 6 : Return ("f")
                Case 7 : Return ("g")
                Case 8 : Return ("h")
                Case 9 : Return ("i")
                Case 10 : Return ("j")
                Case 11 : Return ("k")
                Case 12 : Return ("l")
                Case Else : Return ("a")
            End Select
        End Function

#Region "Sender Contact options"

        ''' <summary> D+12 Cargo </summary>
        Public Shared ReadOnly Property GEIS_UseD12(IDKontakt As Int32) As Boolean
            Get
                Using Cmd = New ElvaLia.SQLClient.SQLCommand()
                    Try
                        ' A NULL setting is read as 0, so D+12 is off unless it is set explicitly.
                        ' A query error also returns False.
                        Cmd.CommandText = "SELECT ISNULL(GEIS_D12,0) as UseD12	 FROM SYSTEM_Kontakty WITH (NOLOCK) WHERE ID=" & IDKontakt

                        Return (Cmd.ScalarBoolean)

                    Catch ex As Exception
                        Ixleza.ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                        Return (False)
                    End Try
                End Using
            End Get
        End Property
        ''' <summary> Pouzivat SMS Avizo </summary>
        Public Shared ReadOnly Property GEIS_UseSMSAvizo(IDKontakt As Int32) As Boolean
            Get
                Using Cmd = New ElvaLia.SQLClient.SQLCommand()
                    Try
                        ' A NULL setting defaults to 1, so SMS notice is on unless it is switched
                        ' off. An error returns False, not the NULL default.
                        Cmd.CommandText = "SELECT ISNULL(GEIS_SMSAvizo,1) as UseSMS	 FROM SYSTEM_Kontakty WITH (NOLOCK) WHERE ID=" & IDKontakt

                        Return (Cmd.ScalarBoolean)

                    Catch ex As Exception
                        Ixleza.ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                        Return (False)
                    End Try
                End Using
            End Get
        End Property
        ''' <summary> Pouzivat Telefonicke Avizo </summary>
        Public Shared ReadOnly Property GEIS_UseTelAvizo(IDKontakt As Int32) As Boolean
            Get
                Using Cmd = New ElvaLia.SQLClient.SQLCommand()
                    Try
                        ' As with SMS, a NULL setting means the phone notice is on, but a failed
                        ' query returns False.
                        Cmd.CommandText = "SELECT ISNULL(GEIS_TelAvizo,1) as UseTel	 FROM SYSTEM_Kontakty WITH (NOLOCK) WHERE ID=" & IDKontakt
                        Return (Cmd.ScalarBoolean)
                    Catch ex As Exception
                        Ixleza.ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                        Return (False)
                    End Try
                End Using
            End Get
        End Property

#End Region
    End Class

End Namespace
