' Supplies the rounding type and rounding style for document amounts, either the global values
' kept in the Documents.Output configuration or per-currency rows in GLOBAL_Meny_Zaokrouhleni. The
' two list builders give translated choices for selectors, optionally headed by an _NA entry that
' stands for the global value. GetRoundType and GetRoundStyle read the table for a positive
' currency other than the system currency. SetRoundTypeAndStyle writes the global configuration
' for the system currency and otherwise replaces or removes that currency's row through Delete and
' Add.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Culture
Public Class CurrencyRounding

    ''' <summary>
    ''' With WithNullValue the first entry is _NA, labelled with the translated current global type
    ''' plus " (global)", so a selector shows which value inheriting gives; the other three entries
    ''' are fixed.
    ''' </summary>
    Public Shared Function GetListOfRoundTypes(ByVal WithNullValue As Boolean) As Generic.Dictionary(Of ElvaLia.Documents.RoundType, String)

        Dim List As New Generic.Dictionary(Of ElvaLia.Documents.RoundType, String)
        If WithNullValue Then
            List.Add(ElvaLia.Documents.RoundType._NA, Translation.EnumExtenstion.Translate(Config.Configuration(Of Config.Global.Documents.Output).O.RoundType) & " (global)")
        End If
        List.Add(ElvaLia.Documents.RoundType.Math, Translation.EnumExtenstion.Translate(ElvaLia.Documents.RoundType.Math))
        List.Add(ElvaLia.Documents.RoundType.Up, Translation.EnumExtenstion.Translate(ElvaLia.Documents.RoundType.Up))
        List.Add(ElvaLia.Documents.RoundType.Down, Translation.EnumExtenstion.Translate(ElvaLia.Documents.RoundType.Down))
        Return List
    End Function

    ''' <summary>
    ''' Same pattern for styles: an optional _NA entry showing the global style, then nine fixed
    ''' styles.
    ''' </summary>
    Public Shared Function GetListOfRoundStyles(ByVal WithNullValue As Boolean) As Generic.Dictionary(Of ElvaLia.Documents.RoundStyle, String)

        Dim List As New Generic.Dictionary(Of ElvaLia.Documents.RoundStyle, String)
        If WithNullValue Then
            List.Add(ElvaLia.Documents.RoundStyle._NA, Translation.EnumExtenstion.Translate(Config.Configuration(Of Config.Global.Documents.Output).O.RoundStyle) & " (global)")
        End If
        List.Add(ElvaLia.Documents.RoundStyle.Nezaokrouhlovat, Translation.EnumExtenstion.Translate(ElvaLia.Documents.RoundStyle.Nezaokrouhlovat))
        List.Add(ElvaLia.Documents.RoundStyle.Na_0001, Translation.EnumExtenstion.Translate(ElvaLia.Documents.RoundStyle.Na_0001))
        List.Add(ElvaLia.Documents.RoundStyle.Na_01, Translation.EnumExtenstion.Translate(ElvaLia.Documents.RoundStyle.Na_01))
        List.Add(ElvaLia.Documents.RoundStyle.Na_001, Translation.EnumExtenstion.Translate(ElvaLia.Documents.RoundStyle.Na_001))
        List.Add(ElvaLia.Documents.RoundStyle.Na_1, Translation.EnumExtenstion.Translate(ElvaLia.Documents.RoundStyle.Na_1))
        List.Add(ElvaLia.Documents.RoundStyle.Na_10, Translation.EnumExtenstion.Translate(ElvaLia.Documents.RoundStyle.Na_10))
        List.Add(ElvaLia.Documents.RoundStyle.Na_100, Translation.EnumExtenstion.Translate(ElvaLia.Documents.RoundStyle.Na_100))
        List.Add(ElvaLia.Documents.RoundStyle.Na_1000, Translation.EnumExtenstion.Translate(ElvaLia.Documents.RoundStyle.Na_1000))
        List.Add(ElvaLia.Documents.RoundStyle.Na_005, Translation.EnumExtenstion.Translate(ElvaLia.Documents.RoundStyle.Na_005))
        Return List
    End Function
    ''' <summary>
    ''' Forwards Currencies._notset to the overload below; which branch it takes depends on that
    ''' member's value under the checks there.
    ''' </summary>
    Public Shared Function GetRoundType() As ElvaLia.Documents.RoundType
        Return GetRoundType(ElvaLia.Culture.Currencies._notset)
    End Function
    Public Shared Function GetRoundType(ByVal CurrencyID As ElvaLia.Culture.Currencies) As ElvaLia.Documents.RoundType


        ' The table is read only when the currency differs from the system currency and its ID is
        ' positive; the system currency, zero and negative IDs always give the global type.
        If Currency.Info.ID <> CurrencyID And CInt(CurrencyID) > 0 Then
            Using SQL As New SQLCommand
                SQL.CommandText = vbTab & "SELECT" & vbTab & vbTab & "GLOBAL_Meny_Zaokrouhleni.ID_Zpusob " &
                                  vbTab & "FROM" & vbTab & vbTab & "GLOBAL_Meny_Zaokrouhleni" & vbTab & "with (nolock)  " &
                                  vbTab & "WHERE" & vbTab & vbTab & "ID_Mena=" & CurrencyID & " "
                ' The global type is passed to ScalarInt32 as its argument; the Int32 result
                ' converts to RoundType on return.
                Return SQL.ScalarInt32(Config.Configuration(Of Config.Global.Documents.Output).O.RoundType)

            End Using
        Else
            Return Config.Configuration(Of Config.Global.Documents.Output).O.RoundType
        End If
    End Function

    Public Shared Function GetRoundStyle() As ElvaLia.Documents.RoundStyle
        Return GetRoundStyle(ElvaLia.Culture.Currencies._notset)
    End Function
    ''' <summary>
    ''' Mirrors GetRoundType but reads the ID_Hodnota column of the same row.
    ''' </summary>
    Public Shared Function GetRoundStyle(ByVal CurrencyID As ElvaLia.Culture.Currencies) As ElvaLia.Documents.RoundStyle


        If Currency.Info.ID <> CurrencyID And CInt(CurrencyID) > 0 Then
            Using SQL As New SQLCommand
                SQL.CommandText = vbTab & "SELECT" & vbTab & vbTab & "GLOBAL_Meny_Zaokrouhleni.ID_Hodnota " &
                                  vbTab & "FROM" & vbTab & vbTab & "GLOBAL_Meny_Zaokrouhleni" & vbTab & "with (nolock)  " &
                                  vbTab & "WHERE" & vbTab & vbTab & "ID_Mena=" & CurrencyID & " "
                Return SQL.ScalarInt32(Config.Configuration(Of Config.Global.Documents.Output).O.RoundStyle)


            End Using
        Else
            Return Config.Configuration(Of Config.Global.Documents.Output).O.RoundStyle
        End If
    End Function


    ''' <summary>
    ''' For the system currency the values go straight into the global configuration; for any other
    ''' currency the stored row is replaced, or only deleted when both arguments are -1. Example:
    ''' type -1 with style Na_1 still deletes and re-adds a row, storing -1 as the type. Add and
    ''' Delete log and swallow their own errors, so a failed insert after a successful delete leaves
    ''' the currency with no row.
    ''' </summary>
    Public Shared Sub SetRoundTypeAndStyle(ByVal CurrencyID As ElvaLia.Culture.Currencies, ByVal RoundType As Ixleza.ElvaLia.Documents.RoundType, ByVal RoundStyle As Ixleza.ElvaLia.Documents.RoundStyle)
        If CurrencyID = Currency.Info.ID Then
            Config.Configuration(Of Config.Global.Documents.Output).O.RoundType = RoundType
            Config.Configuration(Of Config.Global.Documents.Output).O.RoundStyle = RoundStyle
        Else

            If RoundType <> -1 Or RoundStyle <> -1 Then
                Delete(CurrencyID)
                Add(CurrencyID, RoundType, RoundStyle)
            Else
                Delete(CurrencyID)
            End If


        End If
    End Sub

    ''' <summary>
    ''' Inserts one row without checking for an existing one; SetRoundTypeAndStyle always calls
    ''' Delete first.
    ''' </summary>
    Private Shared Sub Add(ByVal CurrencyID As Integer, ByVal RoundType As ElvaLia.Documents.RoundType, ByVal RoundStyle As ElvaLia.Documents.RoundStyle)
        Try
            Using SQL As New SQLCommand
                SQL.CommandText = "INSERT INTO GLOBAL_Meny_Zaokrouhleni (ID_Mena, ID_Zpusob, ID_Hodnota) " &
                                  " SELECT " & CurrencyID & ", " & RoundType & ", " & RoundStyle
                SQL.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Runs with the DontUserTransactions option; any error is logged and not rethrown, so callers
    ''' cannot tell whether the row was removed.
    ''' </summary>
    Private Shared Sub Delete(ByVal CurrencyID As Integer)
        Try
            Using SQL As New SQLCommand
                SQL.CommandText = "DELETE GLOBAL_Meny_Zaokrouhleni WHERE ID_Mena = " & CurrencyID
                SQL.ExecuteNonQuery(ElvaLia.SQLClient.ExecuteNonQueryOptions.DontUserTransactions)
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

End Class
End Namespace
