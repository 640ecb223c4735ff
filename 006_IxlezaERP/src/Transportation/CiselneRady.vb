' Reads and updates rows of DOPRAVA_CiselneRady, the number series used by transports, addressing
' each row by the ID passed as IDRada. GetCiselnaRadaID picks the series for a transport: either
' the base series stored on the transport, or an individual series per destination country.
' GetEANDynamic then turns that series' next number into a padded code and advances the counter.
' TestCiselnaRada compares the used counter with the end value and with the warning threshold held
' by CiselnaRadaWarningValue. Each member opens its own SQLCommand and logs any exception instead
' of throwing it, returning 0, an empty string or -1 where a value is expected.
Option Strict On
Imports Ixleza.ElvaLia.SQLClient
Imports System.Reflection
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.Transportation

Namespace Transportation
Public Class CiselneRady

    ''' <summary>
    ''' Warning threshold for a series: when the numbers left before HodnotaKonec drop to this value
    ''' or below, TestCiselnaRada reports the count. A null KonecWarning reads as 0, and a failed
    ''' read is logged and also gives 0.
    ''' </summary>
    Public Shared Property CiselnaRadaWarningValue(ByVal IDRada As Integer) As Integer
        Get
            Using SQL As New SQLCommand()
                Try
                    SQL.CommandText = "SELECT ISNULL(KonecWarning,0) as Warning FROM DOPRAVA_CiselneRady WITH (NOLOCK) WHERE ID=" & IDRada
                    Return SQL.ScalarInt32(0)
                Catch ex As Exception
                    Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                    Return 0
                End Try
            End Using
        End Get
        Set
            ' The setter writes the integer straight into the UPDATE text; a failed update is only
            ' logged, so the caller gets no sign that nothing changed.
            Using SQL As New SQLCommand()
                Try
                    SQL.CommandText = "UPDATE DOPRAVA_CiselneRady SET KonecWarning=" & Value & " WHERE ID=" & IDRada
                    SQL.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Set
    End Property

    ''' <summary>
    ''' Name of the series; a null Nazev or a failed read gives an empty string.
    ''' </summary>
    Public Shared Property CiselnaRadaNazev(ByVal IDRada As Integer) As String
        Get
            Using SQL As New SQLCommand()
                Try
                    SQL.CommandText = "SELECT ISNULL(Nazev,'') as Nazev FROM DOPRAVA_CiselneRady WITH (NOLOCK) WHERE ID=" & IDRada
                    Return SQL.ScalarString
                Catch ex As Exception
                    Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                    Return ""
                End Try
            End Using
        End Get
        Set
            Using SQL As New SQLCommand()
                Try
                    ' The new name goes in as an NVarChar parameter of size 100, while the ID is
                    ' concatenated into the text.
                    SQL.CommandText = "UPDATE DOPRAVA_CiselneRady SET Nazev=" & SQL.AddParameter("@Nazev", SqlDbType.NVarChar, Value, 100) & " WHERE ID=" & IDRada
                    SQL.ExecuteNonQuery()
                Catch ex As Exception
                    Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                End Try
            End Using
        End Set
    End Property

    ''' <summary>
    ''' Returns the numbers left when they are at or below the warning threshold, -1 when more
    ''' remain, and 0 when HodnotaKonec is 0 or less. Example: HodnotaKonec 1000, UsedNumber 990 and
    ''' warning 20 give 10, while UsedNumber 500 leaves 500, which exceeds 20, so -1. An exception
    ''' also yields -1, and an unknown ID skips the If, so the function returns Integer's default 0.
    ''' </summary>
    Public Shared Function TestCiselnaRada(ByVal IDRada As Integer) As Integer
        Using SQL As New SQLCommand()
            Try
                Dim Konec As Integer = 0
                Dim Pouzito As Integer = 0

                SQL.CommandText = "SELECT HodnotaKonec,UsedNumber FROM DOPRAVA_CiselneRady WITH (NOLOCK) WHERE ID=" & IDRada
                If SQL.Read Then
                    ' A null column turns into an empty string here, CInt of which throws, so the
                    ' Catch returns -1.
                    Pouzito = CInt(SQL.Reader("UsedNumber").ToString)
                    Konec = CInt(SQL.Reader("HodnotaKonec").ToString)

                    If Konec > 0 Then
                        ' The threshold comes from a separate query through
                        ' CiselnaRadaWarningValue while this reader is still open.
                        If (Konec - Pouzito) <= CiselnaRadaWarningValue(IDRada) Then
                            Return Konec - Pouzito
                        ElseIf (Konec - Pouzito) > 0 Then
                            Return -1
                        Else
                            Return 0
                        End If
                    Else
                        Return 0
                    End If
                End If
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                Return -1
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Vraci zakladni nebo individualni ciselnou radu
    ''' </summary>
    ''' <param name="IDDoprava"></param>
    ''' <param name="IDStatCil"></param>
    ''' <returns></returns>
    Public Shared Function GetCiselnaRadaID(ByVal IDDoprava As Integer, ByVal IDStatCil As Integer) As Integer
        Using SQL As New SQLCommand()
            Try
                ' Transport.GetCiselnaRadaType chooses the source: the base series is a column on
                ' the transport row, the individual one a row per transport and destination
                ' country; any other type returns -1 without querying.
                Select Case Transport.GetCiselnaRadaType(IDDoprava)
                    Case TypPouzitiCiselneRady.ZakladniRada
                        SQL.CommandText = "SELECT ISNULL(ID_CiselnaRada,-1) as Rada FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                    Case TypPouzitiCiselneRady.IndividualniRada
                        SQL.CommandText = "SELECT ISNULL(ID_CiselnaRada,-1) as Rada FROM DOPRAVA_CIS_SeznamDoprav_CiselneRady WHERE ID_Doprava=" & IDDoprava & " AND ID_Stat=" & IDStatCil
                    Case Else
                        Return -1
                End Select

                ' ISNULL turns a missing series link into -1, the same value returned for errors
                ' and unknown types.
                Return SQL.ScalarInt32(-1)
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                Return -1
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Builds Prefix, then UsedNumber left-padded with zeros to PocetMist digits, then Sufix, and
    ''' advances UsedNumber in the same batch. Example: Prefix "A", PocetMist 6, UsedNumber 42 and an empty
    ''' Sufix give "A000042". A number longer than PocetMist is kept whole and is not cut.
    ''' </summary>
    Public Shared Function GetEANDynamic(ByVal IDRada As Integer) As String
        Dim Prefix As String = ""
        Dim Sufix As String = ""
        Dim PocetMist As Integer = 0
        Dim Vyuzito As Long = 0
        Dim i As Integer = 0
        Dim Vystup As String = ""
        Using SQL As New SQLCommand()
            Try
                ' The UPDATE assigns the new counter to both UsedNumber and @Vyuzito in one
                ' statement, so no separate read is needed; a null UsedNumber counts as 0, so the
                ' first code is built from 0.
                SQL.CommandText = "
	SET NOCOUNT ON
	DECLARE		@Vyuzito bigint
	UPDATE		DOPRAVA_CiselneRady
	SET			@Vyuzito = UsedNumber = ISNULL(UsedNumber,0) + 1
	WHERE		ID = " & SQL.AddParameter("@IDRada", SqlDbType.Int, IDRada) & "
	SELECT		ISNULL(Prefix,'')		Prefix, 
				ISNULL(Sufix,'')		Sufix, 
				ISNULL(PocetMist,0)		PocetMist, 
				@Vyuzito - 1	Vyuzito 
	FROM		DOPRAVA_CiselneRady		WITH (NOLOCK) 
	WHERE		ID = " & IDRada

                ' An ID with no row leaves the SELECT empty, so Read fails and an empty string
                ' comes back.
                If SQL.Read Then
                    ' Prefix and Sufix are trimmed, so spaces stored around them never reach the
                    ' code.
                    Prefix = SQL.Reader("Prefix").ToString.Trim
                    Sufix = SQL.Reader("Sufix").ToString.Trim
                    PocetMist = CInt(SQL.Reader("PocetMist").ToString)
                    Vyuzito = CInt(SQL.Reader("Vyuzito").ToString)

                    Vystup = Prefix
                    ' Runs PocetMist minus the digit count times; with PocetMist 0 or a longer
                    ' number the loop body does not run.
                    For i = 1 To PocetMist - Vyuzito.ToString.Trim.Length
                        Vystup = Vystup & "0"
                    Next
                    Vystup = Vystup & Vyuzito.ToString.Trim
                    Vystup = Vystup & Sufix

                    ' The code uses the value before the increment, which the batch above
                    ' performs and reads in one UPDATE statement.
                    Return Vystup
                Else
                    Return ""
                End If
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
                Return ""
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Advances UsedNumber by one without building a code; GetEANDynamic already advances it, so
    ''' calling both for one code skips a number. A null counter becomes 1.
    ''' </summary>
    Public Shared Sub UpdateEANDynamic(ByVal IDRada As Integer)
        Using SQL As New SQLCommand()
            Try
                SQL.CommandText = "UPDATE DOPRAVA_CiselneRady SET UsedNumber=ISNULL(UsedNumber,0) +1 WHERE ID=" & IDRada
                SQL.ExecuteNonQuery()
            Catch ex As Exception
                Logger.LogEx(ex, MethodBase.GetCurrentMethod)
            End Try
        End Using
    End Sub

End Class
End Namespace
