' Looks up DPD routing data for a country code and postcode in DOPRAVA_Routen_Trasy, the table
' that DeliveryRoutes fills from an imported file. It also reads a branch ID for a sub-carrier
' record. The two route lookups run the same range query and differ only in the column they
' return. Both return "0000" when no range matches or the query fails, so callers always get a
' code of at least four characters. Errors are logged and never rethrown.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Transportation.DPD

    Public Class DPD

        ''' <summary>
        ''' A row matches when its postcode range contains PSC. The comparison is on NVarChar
        ''' strings, so "11000" falls inside "10000"–"19999". A row with an empty PSC_DO covers only
        ''' the single postcode equal to PSC_OD. The query has no ORDER BY, so when ranges overlap,
        ''' the row returned is whichever one the server reads first.
        ''' </summary>
        Public Shared Function GetRouten_Trasa(KodZeme As String, PSC As String) As String
            Using SQLCommand As New SQLCommand

                Try
                    SQLCommand.CommandText = "SELECT Trasa FROM DOPRAVA_Routen_Trasy WITH (NOLOCK) WHERE " &
                                     "Kod_Zeme Like @KodZeme AND " &
                                     "PSC_OD <= @PSC AND " &
                                     "(CASE WHEN len(PSC_DO)= 0 THEN PSC_OD ELSE PSC_DO END) >=@PSC "
                    ' KodZeme is matched with LIKE, so any wildcard characters in it widen the
                    ' match; Nothing becomes an empty string.
                    SQLCommand.AddParameter("KodZeme", SqlDbType.NVarChar, If(KodZeme, ""))
                    ' The parameter is the result of NxNormalize, or an empty string if that is
                    ' Nothing.
                    SQLCommand.AddParameter("PSC", SqlDbType.NVarChar, If(PSC.NxNormalize, ""))


                    If (SQLCommand.Read()) Then
                        ' "0000" is passed to Reader as the fallback. Trim followed by PadLeft
                        ' yields at least four characters, e.g. " 12" becomes "0012", while longer
                        ' values are kept whole.
                        Return SQLCommand.Reader("Trasa", "0000").ToString().Trim().PadLeft(4, "0"c)
                    End If

                    Return "0000"

                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                    Return "0000"
                End Try

            End Using
        End Function

        Public Shared Function GetRouten_Depo(KodZeme As String, PSC As String) As String
            Using SQLCommand As New SQLCommand

                Try

                    SQLCommand.CommandText = "SELECT Depo FROM DOPRAVA_Routen_Trasy WITH (NOLOCK) WHERE " &
                                             "Kod_Zeme Like @KodZeme AND " &
                                             "PSC_OD <= @PSC AND (CASE WHEN len(PSC_DO)= 0 THEN PSC_OD ELSE PSC_DO END)>=@PSC "
                    SQLCommand.AddParameter("KodZeme", SqlDbType.NVarChar, If(KodZeme, ""))
                    SQLCommand.AddParameter("PSC", SqlDbType.NVarChar, If(PSC.NxNormalize, ""))

                    If (SQLCommand.Read()) Then
                        ' A NULL or empty Depo pads to "0000", which is the same value as no
                        ' match.
                        Return SQLCommand.Reader("Depo").ToString().Trim().PadLeft(4, "0"c)
                    End If

                    Return "0000"
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                    Return "0000"
                End Try

            End Using
        End Function

        ''' <summary>
        ''' A read-only parameterized property that returns the BranchID of the branches row with
        ''' this ID, or "" after logging a failure.
        ''' </summary>
        Public Shared ReadOnly Property GetBranchID(IDPoddoprava As Integer) As String
            Get

                Using SQLCommand As New SQLCommand

                    Try

                        SQLCommand.CommandText = "SELECT BranchID FROM DOPRAVA_CIS_DPD_Branches WITH (NOLOCK) WHERE ID=" & IDPoddoprava
                        Return SQLCommand.ScalarString

                    Catch ex As Exception
                        Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                        Return ""
                    End Try

                End Using

            End Get
        End Property

    End Class

End Namespace
