Option Explicit On
Option Strict On

Imports Ixleza.ElvaLia

Namespace Database

    ''' <summary>
    ''' Typed shared accessors for one column of one row: TablesForValues picks the table, ID picks
    ''' the row, and each public property converts the type and delegates to the private DBValue,
    ''' which builds and runs the SQL text. Getters turn any failure into their default value.
    ''' Setters have no Try, so errors logged by DBValue reach the caller. Each access builds and
    ''' runs its own command, so setting several columns issues several statements.
    ''' </summary>
    Public Class Values

#Region "Boolean"

        ''' <summary>
        ''' Vrací hodnotu sloupce
        ''' </summary>
        Public Shared Property DBValue_Boolean(ID As Integer, Table As TablesForValues, Column As Integer, Optional DefaultValue As Boolean = False) As Boolean
            Get
                ' In this Integer-column overload the number becomes text and is passed as the
                ' column. In the PROVOZOVNY_CIS_Strediska_Settings case, DBValue uses that text as
                ' the SET_ID key. Unlike the String overload, no ISNULL wrapper is added.
                Try
                    ' The result is True only when the fetched text converts to the integer 1, so
                    ' a stored 0 or 2 gives False. DefaultValue reaches DBValue as a Boolean
                    ' object and is handed to ScalarString as CStr of it.
                    Return TypeExtensions.ToInt32(Values.DBValue(ID, Table, CStr(Column), DefaultValue)) = 1
                Catch ex As Exception
                    ' Any failure, including database errors rethrown by DBValue, yields
                    ' DefaultValue instead of raising.
                    Return DefaultValue
                End Try
            End Get
            Set(value As Boolean)
                ' Stores the literal 1 or 0; the & "" only turns the integer into a string.
                ' DefaultValue just fills the signature, because the DBValue setter never reads
                ' DefaultVal.
                Values.DBValue(ID, Table, CStr(Column), DefaultValue) = If(value, 1, 0) & ""
            End Set
        End Property

        ''' <summary>
        ''' Vrací hodnotu sloupce
        ''' </summary>
        Public Shared Property DBValue_Boolean(ID As Integer, Table As TablesForValues, Column As String, Optional DefaultValue As Boolean = False) As Boolean
            Get
                Try
                    ' ISNULL(Column,0) makes a SQL NULL read as 0, so a NULL flag comes back as
                    ' False instead of taking the default path.
                    Return TypeExtensions.ToInt32(Values.DBValue(ID, Table, "ISNULL(" & Column & ",0)", DefaultValue)) = 1
                Catch
                    Return DefaultValue
                End Try
            End Get
            Set(value As Boolean)
                ' The write uses the bare column name; the ISNULL wrapper belongs only in the
                ' SELECT.
                Values.DBValue(ID, Table, Column, DefaultValue) = If(value, 1, 0) & ""
            End Set
        End Property

#End Region

#Region "Int32"

        ''' <summary>
        ''' Vrací hodnotu sloupce
        ''' </summary>
        Public Shared Property DBValue_Integer(ID As Integer, Table As TablesForValues, Column As Integer, Optional DefaultValue As Integer = 0, Optional ReplaceZeroForADefaultValue As Boolean = False) As Integer
            Get
                Try
                    ' The value is read as Double and then rounded by CInt, which rounds halves to
                    ' even: a stored 2.5 gives 2 and 3.5 gives 4.
                    Dim val As Int32 = CInt(SQLClient.Utils.Numeric.ToDouble(Values.DBValue(ID, Table, CStr(Column), DefaultValue)))
                    ' With ReplaceZeroForADefaultValue set, a stored 0 is swapped for DefaultValue
                    ' (0 with DefaultValue 5 returns 5); otherwise 0 is returned as is.
                    Return If(ReplaceZeroForADefaultValue, If(val = 0, DefaultValue, val), val)
                Catch ex As Exception
                    ' Conversion or database failure returns DefaultValue whether or not zero
                    ' replacement is on.
                    Return DefaultValue
                End Try
            End Get
            Set(value As Integer)
                ' Writes the number as text produced by Numeric.ToSQLFormat, the same helper the
                ' Double setters use.
                Values.DBValue(ID, Table, CStr(Column), DefaultValue) = SQLClient.Utils.Numeric.ToSQLFormat(value)
            End Set
        End Property

        ''' <summary>
        ''' Vrací hodnotu sloupce
        ''' </summary>
        Public Shared Property DBValue_Integer(ID As Integer, Table As TablesForValues, Column As String, Optional DefaultValue As Integer = 0, Optional ReplaceZeroForADefaultValue As Boolean = False) As Integer
            Get
                Try
                    ' Here the zero replacement is done in SQL instead of .NET: with Column "Qty",
                    ' DefaultValue 5 and replacement on, the expression becomes CASE WHEN Qty = 0
                    ' THEN 5 ELSE Qty END.
                    Dim col As String = If(ReplaceZeroForADefaultValue,
                                           "CASE WHEN " & Column & " = 0 THEN " & CStr(DefaultValue) & " ELSE " & Column & " END",
                                           Column)
                    ' ISNULL also covers NULL, so the example above is selected as ISNULL(CASE
                    ' WHEN Qty = 0 THEN 5 ELSE Qty END,5); with replacement off it is
                    ' ISNULL(Qty,5).
                    Return CInt(SQLClient.Utils.Numeric.ToDouble(Values.DBValue(ID, Table, "ISNULL(" & col & "," & CStr(DefaultValue) & ")", DefaultValue)))
                Catch ex As Exception
                    Return DefaultValue
                End Try
            End Get
            Set(value As Integer)
                ' The setter ignores ReplaceZeroForADefaultValue, so writing 0 stores 0 even when
                ' reads show it as the default.
                Values.DBValue(ID, Table, Column, DefaultValue) = SQLClient.Utils.Numeric.ToSQLFormat(value)
            End Set
        End Property

#End Region

#Region "Double"

        ''' <summary>
        ''' Vrací hodnotu sloupce
        ''' </summary>
        Public Shared Property DBValue_Double(ID As Integer, Table As TablesForValues, Column As Integer, Optional DefaultValue As Double = 0) As Double
            Get
                Try
                    Return SQLClient.Utils.Numeric.ToDouble(Values.DBValue(ID, Table, CStr(Column), DefaultValue))
                Catch ex As Exception
                    Return DefaultValue
                End Try
            End Get
            Set(value As Double)
                ' Written through ToSQLFormat, so reads and writes of doubles share one text
                ' format.
                Values.DBValue(ID, Table, CStr(Column), DefaultValue) = SQLClient.Utils.Numeric.ToSQLFormat(value)
            End Set
        End Property


        ''' <summary>
        ''' Vrací hodnotu sloupce
        ''' </summary>
        Public Shared Property DBValue_Double(ID As Integer, Table As TablesForValues, Column As String, Optional DefaultValue As Double = 0) As Double
            Get
                Try
                    ' The default is embedded in the SQL through ToSQLFormat, the same formatter
                    ' the setters use, so ISNULL receives a numeric literal and a NULL column
                    ' reads as DefaultValue.
                    Return SQLClient.Utils.Numeric.ToDouble(Values.DBValue(ID, Table, "ISNULL(" & Column & "," & SQLClient.Utils.Numeric.ToSQLFormat(DefaultValue) & ")", DefaultValue))
                Catch ex As Exception
                    Return DefaultValue
                End Try
            End Get
            Set(value As Double)
                Values.DBValue(ID, Table, Column, DefaultValue) = SQLClient.Utils.Numeric.ToSQLFormat(value)
            End Set
        End Property

#End Region

#Region "Date"

        ''' <summary>
        ''' Vrací hodnotu sloupce
        ''' </summary>
        Public Shared Property DBValue_Date(ID As Integer, Table As TablesForValues, Column As String) As Date
            Get
                Try
                    ' With DefaultVal Nothing, DBValue passes empty text to ScalarString; CDate
                    ' throws on empty or non-date text.
                    Return CDate(Values.DBValue(ID, Table, Column, Nothing))
                Catch ex As Exception
                    ' Nothing for a Date is its default value, Date.MinValue, so callers test for
                    ' that value and not for Nothing or DBNull.
                    Return Nothing
                End Try
            End Get
            Set(value As Date)
                ' The date is turned into SQL text by DateTime.ToSQLDate before it is spliced in
                ' as the literal.
                Values.DBValue(ID, Table, Column, Nothing) = SQLClient.Utils.DateTime.ToSQLDate(value)
            End Set
        End Property

        ''' <summary>
        ''' Vrací hodnotu sloupce
        ''' </summary>
        Public Shared Property DBValue_DateString(ID As Integer, Table As TablesForValues, Column As String, Optional Format As String = "", Optional NullText As String = "") As String
            Get
                Try
                    ' An empty Format falls back to the culture's LongDateTime pattern. Format is
                    ' ByVal, so the change stays local.
                    If Format.Length = 0 Then Format = ElvaLia.Culture.DateTime.LongDateTime
                    ' NullText serves both as the fallback text for the query and as the text
                    ' ToStringDate returns for empty dates; if the fetched text is not a date,
                    ' CDate throws and the Catch returns NullText.
                    Return SQLClient.Utils.DateTime.ToStringDate(CDate(Values.DBValue(ID, Table, Column, NullText)), Format, NullText)
                Catch ex As Exception
                    Return NullText
                End Try
            End Get
            Set(value As String)
                ' The string value goes through the String overload of ToSQLDate; NullText plays
                ' no part in the write.
                Values.DBValue(ID, Table, Column, NullText) = SQLClient.Utils.DateTime.ToSQLDate(value)
            End Set
        End Property

#End Region

#Region "String"

        ''' <summary>
        ''' Vrací hodnotu sloupce
        ''' </summary>
        Public Shared Property DBValue_String(ID As Integer, Table As TablesForValues, Column As Integer, Optional DefaultValue As String = "") As String
            Get
                Try
                    ' Trim removes leading and trailing spaces, so stored padding is never
                    ' returned.
                    Return Values.DBValue(ID, Table, CStr(Column), DefaultValue).Trim
                Catch ex As Exception
                    Return DefaultValue
                End Try
            End Get
            Set(value As String)
                ' Builds a quoted SQL literal by doubling each single quote, so it's becomes
                ' 'it''s'.
                Values.DBValue(ID, Table, CStr(Column), DefaultValue) = "'" & Replace(value, "'", "''") & "'"
            End Set
        End Property

        ''' <summary>
        ''' Vrací hodnotu sloupce
        ''' </summary>
        Public Shared Property DBValue_String(ID As Integer, Table As TablesForValues, Column As String, Optional DefaultValue As String = "") As String
            Get
                Try
                    ' ISNULL(Column,'') makes NULL read as an empty string before trimming.
                    Return Values.DBValue(ID, Table, "ISNULL(" & Column & ",'')", DefaultValue).Trim
                Catch ex As Exception
                    Return DefaultValue
                End Try
            End Get
            Set(value As String)
                ' Same quoting as the Integer-column overload, with the column name used as given.
                Values.DBValue(ID, Table, Column, DefaultValue) = "'" & Replace(value, "'", "''") & "'"
            End Set
        End Property

        ''' <summary>
        ''' Nastaví hodnotu sloupce poddotazem
        ''' </summary>
        Public Shared WriteOnly Property DBValue_SubQuery(ID As Integer, Table As TablesForValues, Column As String) As String
            Set(value As String)
                ' Wraps the value in parentheses so it runs as a subquery in the UPDATE or INSERT.
                ' For example, SELECT MAX(x) FROM t becomes SET Column = (SELECT MAX(x) FROM t).
                ' As a scalar subquery, it must return at most one value.
                Values.DBValue(ID, Table, Column, "") = "(" + value + ")"
            End Set
        End Property

#End Region

#Region "Internal"

        ''' <summary>
        ''' Central reader and writer: Table picks a fixed SQL template, Column and value are
        ''' spliced into the text as given, and ID becomes the row key. The getter returns the
        ''' trimmed scalar text; the setter runs an UPDATE or an upsert. Both log errors before
        ''' rethrowing.
        ''' </summary>
        Private Shared Property DBValue(ID As Integer, Table As TablesForValues, Column As String, DefaultVal As Object) As String
            Get
                Try
                    ' Using disposes the command on every exit path, including the early Return
                    ' for an unknown table.
                    Using cmd As New SQLClient.SQLCommand
                        ' Most tables are keyed by ID. The CustomInfo and Settings tables are
                        ' keyed by their parent's column, so ID means the parent row there. For
                        ' PROVOZOVNY_CIS_Strediska_Settings, Column holds the SET_ID value and
                        ' SET_VALUE is always read.
                        Select Case Table
                            '--------------------------------
                            Case TablesForValues.DOKLADY
                                cmd.CommandText = "SELECT " & Column & " FROM DOKLADY with (nolock) where ID=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.DOKLADY_CustomInfo
                                ' ID is matched against ID_Doklad, the owning document, not
                                ' against the CustomInfo row's own ID.
                                cmd.CommandText = "SELECT " & Column & " FROM DOKLADY_CustomInfo with (nolock) where ID_Doklad=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.DOKLADY_Polozky
                                cmd.CommandText = "SELECT " & Column & " FROM DOKLADY_Polozky with (nolock) where ID=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.DOKLADY_Polozky_CustomInfo
                                cmd.CommandText = "SELECT " & Column & " FROM DOKLADY_Polozky_CustomInfo with (nolock) where ID_Polozka=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.DOKLADY_Settings
                                cmd.CommandText = "SELECT " & Column & " FROM DOKLADY_Settings with (nolock) where ID_Doklad=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.SMLOUVY
                                cmd.CommandText = "SELECT " & Column & " FROM SMLOUVY with (nolock) where ID=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.DOKLADY_Prevody
                                cmd.CommandText = "SELECT " & Column & " FROM DOKLADY_Prevody with (nolock) where ID=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.DOKLADY_Prevody_Polozky
                                cmd.CommandText = "SELECT " & Column & " FROM DOKLADY_Prevody_Polozky with (nolock) where ID=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.DOKLADY_Prijemky
                                cmd.CommandText = "SELECT " & Column & " FROM DOKLADY_Prijemky with (nolock) where ID=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.DOKLADY_Prijemky_CustomInfo
                                ' The key column for this table is ID_Vydejka, and the setter uses
                                ' the same column.
                                cmd.CommandText = "SELECT " & Column & " FROM DOKLADY_Prijemky_CustomInfo with (nolock) where ID_Vydejka=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.PROVOZOVNY_CIS_Sklady
                                cmd.CommandText = "SELECT " & Column & " FROM PROVOZOVNY_CIS_Sklady with (nolock) where ID=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.PROVOZOVNY_CIS_Strediska
                                cmd.CommandText = "SELECT " & Column & " FROM PROVOZOVNY_CIS_Strediska with (nolock) where ID=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.PROVOZOVNY_CIS_Strediska_Settings
                                'column = SET_ID
                                cmd.CommandText = "SELECT SET_VALUE FROM PROVOZOVNY_CIS_Strediska_Settings with (nolock) where SET_ID=" & Column & " AND SET_IDStredisko=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.SYSTEM_Kontakty
                                cmd.CommandText = "SELECT " & Column & " FROM SYSTEM_Kontakty with (nolock) where ID=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.SKLAD_Produkty
                                cmd.CommandText = "SELECT " & Column & " FROM SKLAD_Produkty with (nolock) where ID=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.SKLAD_Produkty_CustomInfo
                                cmd.CommandText = "SELECT " & Column & " FROM SKLAD_Produkty_CustomInfo with (nolock) where ID_SkladProdukty=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.OBJEDNAVKY
                                cmd.CommandText = "SELECT " & Column & " FROM OBJEDNAVKY with (nolock) where ID=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.OBJEDNAVKY_Polozky
                                cmd.CommandText = "SELECT " & Column & " FROM OBJEDNAVKY_Polozky with (nolock) where ID=" & CStr(ID)
                                '--------------------------------
                            Case TablesForValues.EDI_Settings_ISDOC
                                ' EDI_Settings_ISDOC is keyed by SET_ID, which takes the ID
                                ' argument.
                                cmd.CommandText = "SELECT " & Column & " FROM EDI_Settings_ISDOC with (nolock) where SET_ID=" & CStr(ID)
                                '--------------------------------
                            Case Else
                                ' An unknown table returns empty text without touching the
                                ' database; typed getters then work on that empty text.
                                Return ""
                        End Select

                        ' DefaultVal is handed to ScalarString as text, so an Integer default 5
                        ' becomes "5". Nothing falls through to the next line with an empty
                        ' string.
                        If DefaultVal IsNot Nothing Then Return cmd.ScalarString(CStr(DefaultVal)).Trim
                        Return cmd.ScalarString("").Trim
                    End Using
                Catch ex As Exception
                    ' Every typed getter catches the rethrown exception and returns its default,
                    ' so this log entry is the only trace of a failed read.
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Throw ex
                End Try
            End Get
            Set(value As String)
                ' Using encloses the Try, so the command is disposed even when the exception is
                ' rethrown. For the Strediska settings table, Column is the SET_ID value and the
                ' upsert writes SET_VALUE.
                Using cmd As New SQLClient.SQLCommand
                    Try
                        ' value goes into the SQL verbatim and must already be a SQL literal or
                        ' expression. The typed setters supply quoted strings, numeric text, SQL
                        ' dates or parenthesised subqueries.
                        Select Case Table
                            '--------------------------------
                            Case TablesForValues.DOKLADY
                                ' Plain UPDATE: if no row has this ID, nothing changes and no
                                ' error is raised.
                                cmd.CommandText = " UPDATE DOKLADY SET " & Column & " = " & value & " WHERE ID = " & CStr(ID) & " "
                                '--------------------------------
                            Case TablesForValues.DOKLADY_CustomInfo
                                ' Upsert for the CustomInfo row of a document. XACT_ABORT rolls
                                ' back the whole transaction on any runtime error, and
                                ' updlock/holdlock hold the checked rows until COMMIT. A new row's
                                ' ID is MAX(ID)+1 read under the same locks: with IDs up to 41 it
                                ' gets 42, and on an empty table ISNULL gives 0+1 = 1.
                                cmd.CommandText = "
 SET XACT_ABORT ON 
 BEGIN TRAN 
 IF EXISTS(select ID from DOKLADY_CustomInfo with(updlock, holdlock) where ID_Doklad = " & CStr(ID) & ") 
     BEGIN 
         UPDATE DOKLADY_CustomInfo SET " & Column & " = " & value & " WHERE ID_Doklad = " & CStr(ID) & " 
     END 
 ELSE 
     BEGIN 
         INSERT INTO DOKLADY_CustomInfo(ID, ID_Doklad, " & Column & ") VALUES ((SELECT ISNULL(MAX(ID), 0) FROM DOKLADY_CustomInfo with(updlock, holdlock))+1, " & CStr(ID) & ", " & value & ") 
     END 
 COMMIT TRAN "
                                '--------------------------------
                            Case TablesForValues.DOKLADY_Polozky
                                cmd.CommandText = " UPDATE DOKLADY_Polozky SET " & Column & " = " & value & " WHERE ID = " & CStr(ID) & " "
                                '--------------------------------
                            Case TablesForValues.DOKLADY_Polozky_CustomInfo
                                ' Same transactional upsert as DOKLADY_CustomInfo, keyed by
                                ' ID_Polozka.
                                cmd.CommandText = "
 SET XACT_ABORT ON 
 BEGIN TRAN 
 IF EXISTS(select ID from DOKLADY_Polozky_CustomInfo with(updlock, holdlock) where ID_Polozka = " & CStr(ID) & ") 
     BEGIN 
         UPDATE DOKLADY_Polozky_CustomInfo SET " & Column & " = " & value & " WHERE ID_Polozka = " & CStr(ID) & " 
     END 
 ELSE 
     BEGIN 
         INSERT INTO DOKLADY_Polozky_CustomInfo(ID, ID_Polozka, " & Column & ") VALUES ((SELECT ISNULL(MAX(ID), 0) FROM DOKLADY_Polozky_CustomInfo with(updlock, holdlock))+1, " & CStr(ID) & ", " & value & ") 
     END 
 COMMIT TRAN "
                                '--------------------------------
                            Case TablesForValues.DOKLADY_Settings
                                ' Upsert without a transaction: the existence check uses nolock. A
                                ' new row gets only ID_Doklad and the written column, so its other
                                ' columns are left to the table's defaults or NULL.
                                cmd.CommandText = "
 IF EXISTS(select ID_Doklad from DOKLADY_Settings with(nolock) where ID_Doklad = " & CStr(ID) & ") 
     BEGIN 
         UPDATE DOKLADY_Settings SET " & Column & " = " & value & " WHERE ID_Doklad = " & CStr(ID) & " 
     END 
 ELSE 
     BEGIN 
         INSERT INTO DOKLADY_Settings(ID_Doklad, " & Column & ") VALUES (" & CStr(ID) & ", " & value & ") 
     END "
                                '--------------------------------
                            Case TablesForValues.SMLOUVY
                                cmd.CommandText = " UPDATE SMLOUVY SET " & Column & " = " & value & " WHERE ID = " & CStr(ID) & " "
                                '--------------------------------
                            Case TablesForValues.DOKLADY_Prevody
                                cmd.CommandText = " UPDATE DOKLADY_Prevody SET " & Column & " = " & value & " WHERE ID = " & CStr(ID) & " "
                                '--------------------------------
                            Case TablesForValues.DOKLADY_Prevody_Polozky
                                cmd.CommandText = " UPDATE DOKLADY_Prevody_Polozky SET " & Column & " = " & value & " WHERE ID = " & CStr(ID) & " "
                                '--------------------------------
                            Case TablesForValues.DOKLADY_Prijemky
                                cmd.CommandText = " UPDATE DOKLADY_Prijemky SET " & Column & " = " & value & " WHERE ID = " & CStr(ID) & " "
                                '--------------------------------
                            Case TablesForValues.DOKLADY_Prijemky_CustomInfo
                                ' Same transactional upsert, keyed by ID_Vydejka.
                                cmd.CommandText = "
 SET XACT_ABORT ON 
 BEGIN TRAN 
 IF EXISTS(select ID from DOKLADY_Prijemky_CustomInfo with(updlock, holdlock) where ID_Vydejka = " & CStr(ID) & ") 
     BEGIN 
         UPDATE DOKLADY_Prijemky_CustomInfo SET " & Column & " = " & value & " WHERE ID_Vydejka = " & CStr(ID) & " 
     END 
 ELSE 
     BEGIN 
         INSERT INTO DOKLADY_Prijemky_CustomInfo(ID, ID_Vydejka, " & Column & ") VALUES ((SELECT ISNULL(MAX(ID), 0) FROM DOKLADY_Prijemky_CustomInfo with(updlock, holdlock))+1, " & CStr(ID) & ", " & value & ") 
     END 
 COMMIT TRAN "
                                '--------------------------------
                            Case TablesForValues.PROVOZOVNY_CIS_Sklady
                                cmd.CommandText = " UPDATE PROVOZOVNY_CIS_Sklady SET " & Column & " = " & value & " WHERE ID = " & CStr(ID) & " "
                                '--------------------------------
                            Case TablesForValues.PROVOZOVNY_CIS_Strediska
                                cmd.CommandText = " UPDATE PROVOZOVNY_CIS_Strediska SET " & Column & " = " & value & " WHERE ID = " & CStr(ID) & " "
                                '--------------------------------
                            Case TablesForValues.PROVOZOVNY_CIS_Strediska_Settings
                                'column = SET_ID
                                cmd.CommandText = "
 IF EXISTS(select SET_VALUE from PROVOZOVNY_CIS_Strediska_Settings with(nolock) where SET_ID = " & Column & " AND SET_IDStredisko = " & CStr(ID) & ") 
     BEGIN 
         UPDATE PROVOZOVNY_CIS_Strediska_Settings SET SET_VALUE = " & value & " WHERE SET_ID = " & Column & " AND SET_IDStredisko = " & CStr(ID) & " 
     END 
 ELSE 
     BEGIN 
         INSERT INTO PROVOZOVNY_CIS_Strediska_Settings(SET_ID, SET_IDStredisko, SET_VALUE) VALUES (" & Column & ", " & CStr(ID) & ", " & value & ") 
     END "
                                '--------------------------------
                            Case TablesForValues.SYSTEM_Kontakty
                                cmd.CommandText = " UPDATE SYSTEM_Kontakty SET " & Column & " = " & value & " WHERE ID = " & CStr(ID) & " "
                                '--------------------------------
                            Case TablesForValues.SKLAD_Produkty
                                cmd.CommandText = " UPDATE SKLAD_Produkty SET " & Column & " = " & value & " WHERE ID = " & CStr(ID) & " "
                                '--------------------------------
                            Case TablesForValues.EDI_Settings_ISDOC
                                ' Upsert keyed by SET_ID = ID, also without a transaction,
                                ' inserting only SET_ID and the written column.
                                cmd.CommandText = "
 IF EXISTS(select SET_ID from EDI_Settings_ISDOC with(nolock) where SET_ID = " & CStr(ID) & ") 
     BEGIN 
         UPDATE EDI_Settings_ISDOC SET " & Column & " = " & value & " WHERE SET_ID = " & CStr(ID) & " 
     END 
 ELSE 
     BEGIN 
         INSERT INTO EDI_Settings_ISDOC(SET_ID, " & Column & ") VALUES (" & CStr(ID) & ", " & value & ") 
     END "
                                '--------------------------------
                            Case TablesForValues.SKLAD_Produkty_CustomInfo
                                ' Same transactional upsert, keyed by ID_SkladProdukty.
                                cmd.CommandText = "
 SET XACT_ABORT ON 
 BEGIN TRAN 
 IF EXISTS(select ID from SKLAD_Produkty_CustomInfo with(updlock, holdlock) where ID_SkladProdukty = " & CStr(ID) & ") 
     BEGIN 
         UPDATE SKLAD_Produkty_CustomInfo SET " & Column & " = " & value & " WHERE ID_SkladProdukty = " & CStr(ID) & " 
     END 
 ELSE 
     BEGIN 
         INSERT INTO SKLAD_Produkty_CustomInfo(ID, ID_SkladProdukty, " & Column & ") VALUES ((SELECT ISNULL(MAX(ID), 0) FROM SKLAD_Produkty_CustomInfo with(updlock, holdlock))+1, " & CStr(ID) & ", " & value & ") 
     END 
 COMMIT TRAN "
                                '--------------------------------
                            Case TablesForValues.OBJEDNAVKY
                                cmd.CommandText = " UPDATE OBJEDNAVKY SET " & Column & " = " & value & " WHERE ID = " & CStr(ID) & " "
                                '--------------------------------
                            Case TablesForValues.OBJEDNAVKY_Polozky
                                cmd.CommandText = " UPDATE OBJEDNAVKY_Polozky SET " & Column & " = " & value & " WHERE ID = " & CStr(ID) & " "
                                '--------------------------------
                            Case Else
                                ' An unknown table leaves without running anything and without an
                                ' error, so the write is skipped.
                                Exit Property
                        End Select

                        ' Runs the built batch and discards its result, so a caller cannot tell
                        ' whether a plain UPDATE matched a row.
                        cmd.ExecuteNonQuery(5)
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                        ' Throw rethrows the logged exception; the typed setters do not catch it,
                        ' so it reaches their callers.
                        Throw
                    End Try
                End Using
            End Set
        End Property

#End Region

    End Class

End Namespace
