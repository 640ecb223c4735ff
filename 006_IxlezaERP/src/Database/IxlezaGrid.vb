' Builds the SQL text a grid runs to load its rows, count them, page through them and reload
' single records. A band holds one level of rows: its selection query, sort, paging state and, for
' a child band, the column that links its rows to a parent. An optional preselection supplies a
' query that returns IDs. The band then wraps its selection in a script that first fills an @IDs
' table variable or a #IDs temp table with those IDs, and the selection joins to that set through
' the text JoinTable produces. JoinTable must run before GetRecordUpdateQry, because it records
' the table, field and alias that GetRecordUpdateQry later strips back out.
Namespace Database
    Public Class IxlezaGrid
        ''' <summary>
        ''' Holds an ID-returning query and the storage mode for its results; bands read Qry and
        ''' Mode when they build their scripts.
        ''' </summary>
        Public Class IxlezaGridBandPreselection
            Implements IDisposable

            Public Enum TempTableMode
                _notset = -1
                MemoryTable = 0
                TempTable = 1
                TempTableIndexed = 2
            End Enum

            Friend Property Mode As TempTableMode = TempTableMode._notset
            ''' <summary>
            ''' The scripts insert this query's rows into a one-column PreselectionID table, so it
            ''' must return a single int column.
            ''' </summary>
            Friend Property Qry As String = ""


            ''' <summary>
            ''' These keep the arguments of the last JoinTable call, so GetRecordUpdateQry can
            ''' rebuild exactly the same join text.
            ''' </summary>
            Private iConnectToTable As String = ""
            Private iConnectByField As String = ""
            Private iTableAlias As String = ""

            Sub New(Qry As String, Mode As TempTableMode)
                Me.Qry = Qry
                Me.Mode = Mode
            End Sub
            ''' <summary>
            ''' Default indexed property, so a preselection can be used as preselection(table,
            ''' field) while query text is built; this overload joins without an alias.
            ''' </summary>
            Default Public ReadOnly Property JoinTable(ConnectToTable As String, ConnectByField As String) As String
                Get
                    Return JoinTable(ConnectToTable, ConnectByField, "")
                End Get
            End Property

            Default Public ReadOnly Property JoinTable(ConnectToTable As String, ConnectByField As String, TableAlias As String) As String
                Get
                    ' The alias is stored before it is defaulted, so an empty alias stays empty
                    ' here. GetRecordUpdateQry passes that empty alias back in and gets the same
                    ' defaulted join text.
                    iConnectToTable = ConnectToTable
                    iConnectByField = ConnectByField
                    iTableAlias = TableAlias
                    ' With no alias the table name serves as its own alias. For example,
                    ' ("Orders","ID") in TempTable mode yields " #IDs IDs JOIN [Orders] Orders
                    ' WITH (NOLOCK) ON [Orders].[ID] = IDs.PreselectionID ".
                    If TableAlias.Length = 0 Then TableAlias = ConnectToTable
                    Select Case Mode
                        Case TempTableMode.MemoryTable
                            ' The ID set, aliased IDs, drives the join; the target table is
                            ' matched on the given field equal to PreselectionID and read WITH
                            ' (NOLOCK).
                            Return " @IDs IDs JOIN [" & ConnectToTable & "] " & TableAlias & " WITH (NOLOCK) ON [" & TableAlias & "].[" & ConnectByField & "] = IDs.PreselectionID "
                        Case TempTableMode.TempTable
                            Return " #IDs IDs JOIN [" & ConnectToTable & "] " & TableAlias & " WITH (NOLOCK) ON [" & TableAlias & "].[" & ConnectByField & "] = IDs.PreselectionID "
                        Case TempTableMode.TempTableIndexed
                            Return " #IDs IDs JOIN [" & ConnectToTable & "] " & TableAlias & " WITH (NOLOCK) ON [" & TableAlias & "].[" & ConnectByField & "] = IDs.PreselectionID "
                    End Select
                    ' Reached for _notset or any unlisted mode: there is no ID set, so only the
                    ' bare table and alias are returned.
                    Return " [" & ConnectToTable & "] " & TableAlias & " "
                End Get
            End Property

            ''' <summary>
            ''' Swaps the last JoinTable text inside a query for a plain table reference, so the
            ''' query runs without the ID set. Matching is exact text. The replacement uses the
            ''' stored alias, so an alias-less join becomes " [Orders]  ".
            ''' </summary>
            ReadOnly Property GetRecordUpdateQry(Qry As String) As String
                Get
                    Return Qry.Replace(JoinTable(iConnectToTable, iConnectByField, iTableAlias), " [" & iConnectToTable & "] " & iTableAlias & " ")
                End Get
            End Property

            Private disposedValue As Boolean ' Zjistěte si vícenásobná volání

            Protected Overridable Sub Dispose(disposing As Boolean)
                ' Releases only Qry. The flag makes any later call a no-op.
                If Not Me.disposedValue Then
                    If disposing Then
                    End If
                    Qry = String.Empty
                End If
                Me.disposedValue = True
            End Sub

            ' Tuto kód připojen pro správnou implementaci vzorek Uvolnit.
            Public Sub Dispose() Implements IDisposable.Dispose
                ' Neměňte kód zde, zadejte kód vyčištění v disposing Dispose(Boolean) přetížení.
                Dispose(True)
            End Sub
        End Class

        ''' <summary>
        ''' Clear is Shadows, not Overrides. Bands are disposed only when Clear is called through a
        ''' IxlezaGridBands reference. Through a List(Of IxlezaGridBand) reference, the base
        ''' Clear runs without disposing.
        ''' </summary>
        Public Class IxlezaGridBands
            Inherits List(Of IxlezaGridBand)

            Public Shadows Sub Clear()
                ' Each band's Dispose also disposes its preselection. A preselection shared by two
                ' bands is therefore disposed twice, and its flag turns the second call into a
                ' no-op.
                For Each ITM As IxlezaGridBand In Me
                    ITM.Dispose()
                Next
                MyBase.Clear()
            End Sub
        End Class

        ''' <summary>
        ''' One level of grid rows. A band with an empty ParentColumn is the main band; any other
        ''' band is a child whose rows point at parent rows.
        ''' </summary>
        Public Class IxlezaGridBand
            Implements IDisposable

            ''' <summary>
            ''' GetQueryCount counts this column. "*" is used as is; any other name is wrapped in
            ''' brackets.
            ''' </summary>
            Public Property IndexColumn As String = "ID"
            Public Property Key As String = ""
            Public Property Preselection As IxlezaGridBandPreselection = Nothing
            Public Property QrySelection As String = ""
            ''' <summary>
            ''' The selection without its filtering conditions, used by GetQueryRecordUpdate to
            ''' reload records by ID.
            ''' </summary>
            Public Property QrySelectionWOConditions As String = ""
            Public Property ParentColumn As String = ""
            Public Property QryOrder As String = ""

            Public Property IndexCollection As New SortedList(Of String, Integer)

            ''' <summary>
            ''' Passes no preselection on to the next constructor, which sets Key "MainBand" and an
            ''' empty ParentColumn, so both constructors create a main band.
            ''' </summary>
            Sub New(QrySelection As String, QrySelectionWOConditions As String, QrySort As String)
                Me.New(DirectCast(Nothing, IxlezaGridBandPreselection), QrySelection, QrySelectionWOConditions, QrySort)
            End Sub

            Property TotalRows As Integer = 0
            Property PageSize As Integer = 10000
            Property CurrentPage As Integer = 0
            Property PagingEnabled As Boolean = False
            Property PagingSortColumn As String = "ID"
            Property LoadAllPages As Boolean = False
            ''' <summary>
            ''' Rows still to load from CurrentPage on. With TotalRows 25000 and PageSize 10000,
            ''' page 0 gives 10000 and page 2 gives 25000 - 20000 = 5000. With LoadAllPages, page 1
            ''' gives everything left, 15000. Without paging it is the whole total.
            ''' </summary>
            Public ReadOnly Property RemainingRows As Integer
                Get
                    If PagingEnabled = False Then Return TotalRows
                    If LoadAllPages Then
                        Return TotalRows - (CurrentPage * PageSize)
                    Else
                        If PageSize > TotalRows - (CurrentPage * PageSize) Then Return TotalRows - (CurrentPage * PageSize)
                        Return PageSize
                    End If
                End Get
            End Property

            ''' <summary>
            ''' Pages needed for TotalRows, never less than 1. With PageSize 10000: 0 or 9999 rows
            ''' give 1, 20000 rows give 2 by exact division, and 25000 rows give 25000 \ 10000 + 1 =
            ''' 3.
            ''' </summary>
            Public ReadOnly Property TotalPageCount As Integer
                Get
                    If TotalRows = 0 Then Return 1
                    If TotalRows < PageSize Then Return 1
                    ' "/" divides as floating point; the result converts back to Integer exactly
                    ' because the remainder is zero.
                    If TotalRows Mod PageSize = 0 Then Return (TotalRows / PageSize)

                    Dim MaxPage As Integer = TotalRows \ PageSize
                    Return MaxPage + 1
                End Get
            End Property
            Sub New(Preselection As IxlezaGridBandPreselection, QrySelection As String, QrySelectionWOConditions As String, QrySort As String)
                Me.New("MainBand", Preselection, QrySelection, QrySelectionWOConditions, QrySort, "")
            End Sub

            ''' <summary>
            ''' Child band constructor: ParentColumn is set and there is no preselection.
            ''' </summary>
            Public Sub New(Key As String, QrySelection As String, QrySelectionWOConditions As String, QrySort As String, ParentColumn As String)
                Me.New(Key, Nothing, QrySelection, QrySelectionWOConditions, QrySort, ParentColumn)
            End Sub

            Public Sub New(Key As String, Preselection As IxlezaGridBandPreselection, QrySelection As String, QrySelectionWOConditions As String, QryOrder As String, ParentColumn As String)
                Me.Key = Key
                Me.Preselection = Preselection
                Me.QrySelection = QrySelection
                ' An empty value falls back to QrySelection, so record reloads still have a query
                ' to wrap.
                Me.QrySelectionWOConditions = If(QrySelectionWOConditions.Length > 0, QrySelectionWOConditions, QrySelection)
                Me.ParentColumn = ParentColumn
                Me.QryOrder = QryOrder
            End Sub

            Function GetQueryScheme() As String
                If Preselection Is Nothing Then Return QrySelection
                Select Case Preselection.Mode
                    Case IxlezaGridBandPreselection.TempTableMode.MemoryTable
                        Return "DECLARE " &
                                "        @IDs table (PreselectionID int) " &
                                "INSERT INTO " &
                                "    @IDs (PreselectionID) " &
                                "                " & Preselection.Qry & " " &
                                "                " & QrySelection & " " &
                                "                "
                    Case IxlezaGridBandPreselection.TempTableMode.TempTable
                        Return "DECLARE " &
                               "        @IDs table (PreselectionID int) " &
                               "INSERT INTO " &
                               "    @IDs (PreselectionID) " &
                               "                " & Preselection.Qry & " " &
                               "                " & QrySelection.Replace("#IDs", "@IDs") & " " &
                               "                "
                    Case IxlezaGridBandPreselection.TempTableMode.TempTableIndexed
                        Return "DECLARE " &
                               "        @IDs table (PreselectionID int) " &
                               "INSERT INTO " &
                               "    @IDs (PreselectionID) " &
                               "                " & Preselection.Qry & " " &
                               "                " & QrySelection.Replace("#IDs", "@IDs") & " " &
                               "                "
                End Select
                Return QrySelection
            End Function

            ''' <summary>
            ''' Without a preselection it counts the rows of the selection. With one it counts the
            ''' rows of the ID query, so TotalRows follows the number of preselected IDs, and that
            ''' query must expose a column named IndexColumn unless IndexColumn is "*".
            ''' </summary>
            Function GetQueryCount() As String
                Dim Field As String = IndexColumn
                If IndexColumn <> "*" Then Field = "[" & IndexColumn & "]" Else Field = IndexColumn

                If Preselection Is Nothing Then
                    Return "SELECT COUNT (" & Field & ") as TotalRows FROM (" & QrySelection & ") DTBL "
                Else
                    Select Case Preselection.Mode
                        Case IxlezaGridBandPreselection.TempTableMode.MemoryTable
                            Return "SELECT COUNT    (" & Field & ") as TotalRows FROM            (                " & Preselection.Qry & "                 ) DTBL "
                        Case IxlezaGridBandPreselection.TempTableMode.TempTable
                            Return "SELECT COUNT    (" & Field & ") as TotalRows FROM            (                " & Preselection.Qry & "                 ) DTBL "
                        Case IxlezaGridBandPreselection.TempTableMode.TempTableIndexed
                            Return "SELECT COUNT    (" & Field & ") as TotalRows FROM            (                " & Preselection.Qry & "                 ) DTBL "
                    End Select
                    Return QrySelection
                End If
            End Function


            ''' <summary>
            ''' Appends OPTION (recompile) only to the MemoryTable script; the other modes ignore
            ''' it.
            ''' </summary>
            Property OptionRecompile As Boolean = False
            Function GetQueryDisplay() As String
                Dim QryOffset As String = ""

                ' Page 2 with PageSize 10000 gives "OFFSET 20000 ROWS FETCH NEXT 10000 ROWS ONLY".
                ' With LoadAllPages and TotalRows 25000, page 1 fetches 25000 - 10000 = 15000
                ' rows. OFFSET needs the ORDER BY built from PagingSortColumn.
                If PagingEnabled = True Then
                    If LoadAllPages = False Then
                        QryOffset = " ORDER BY " & PagingSortColumn & " OFFSET " & CurrentPage * PageSize & " ROWS FETCH NEXT " & PageSize & " ROWS ONLY "
                    Else
                        QryOffset = " ORDER BY " & PagingSortColumn & " OFFSET " & CurrentPage * PageSize & " ROWS FETCH NEXT " & TotalRows - (CurrentPage * PageSize) & " ROWS ONLY "
                    End If
                    ' Clears QryOrder on the band itself, not only for this call, so the ORDER BY
                    ' stays gone if paging is later turned off. Keeping it would put a second
                    ' ORDER BY into the query.
                    QryOrder = ""
                End If

                If Preselection Is Nothing Then
                    ' Without a preselection the offset pages the selection itself. ORDER BY is
                    ' added only when QryOrder has at least two characters.
                    Return QrySelection & " " & If(QryOrder.Length >= 2, " ORDER BY " & QryOrder, "") & QryOffset
                Else
                    ' With a preselection the offset is attached to Preselection.Qry. Paging
                    ' therefore picks which IDs enter the set, and the selection returns rows for
                    ' those IDs only.
                    Select Case Preselection.Mode
                        Case IxlezaGridBandPreselection.TempTableMode.MemoryTable
                            Return "DECLARE " &
                                        "        @IDs table (PreselectionID int) " &
                                        "INSERT INTO " &
                                        "    @IDs (PreselectionID) " &
                                        "                " & Preselection.Qry & QryOffset & " " &
                                        "                " & QrySelection & " " &
                                        "                " & If(QryOrder.Length >= 2, "ORDER BY " & QryOrder, "") & " " &
                                        "                " & If(OptionRecompile, "OPTION (recompile) ", " ")
                        Case IxlezaGridBandPreselection.TempTableMode.TempTable
                            Return "CREATE TABLE " &
                                        "   #IDs (PreselectionID int) " &
                                        "INSERT INTO " &
                                        "    #IDs (PreselectionID) " &
                                        "                " & Preselection.Qry & QryOffset & " " &
                                        "                " & QrySelection & " " &
                                        "                " & If(QryOrder.Length >= 2, "ORDER BY " & QryOrder, "") & " " &
                                        "                "
                        ' Same as TempTable, except that a clustered index on PreselectionID is
                        ' built after the insert and before the selection joins to the set.
                        Case IxlezaGridBandPreselection.TempTableMode.TempTableIndexed
                            Return "CREATE TABLE " &
                                       "   #IDs (PreselectionID int) " &
                                       "INSERT INTO " &
                                       "    #IDs (PreselectionID) " &
                                       "                " & Preselection.Qry & QryOffset & " " &
                                       "CREATE CLUSTERED " &
                                       " INDEX " &
                                       "IDX_IDs ON #IDs(PreselectionID)  " &
                                       "                " & QrySelection & " " &
                                       "                " & If(QryOrder.Length >= 2, "ORDER BY " & QryOrder, "") & " " &
                                       "                "
                    End Select
                    Return QrySelection
                End If
            End Function

            ''' <summary>
            ''' Builds a reload query for the given IDs; for example {5,7} becomes " (5,7)". It
            ''' wraps QrySelectionWOConditions rather than QrySelection. A child band also matches
            ''' ParentColumn against the same list, which reloads the children of those parents.
            ''' </summary>
            Function GetQueryRecordUpdate(IDs As List(Of Integer), Optional ConditionColumn As String = "ID") As String
                Dim IDRecords As String = ""
                For Each ID As String In IDs
                    IDRecords &= If(IDRecords.Length = 0, ID.ToString, "," & ID.ToString)
                Next
                IDRecords = " (" & IDRecords & ")"

                If Preselection Is Nothing Then
                    If MainBand Then
                        Return "SELECT * FROM (" & QrySelectionWOConditions & ") DTBL WHERE " & ConditionColumn & " IN " & IDRecords
                    Else
                        Return "SELECT * FROM (" & QrySelectionWOConditions & ") DTBL WHERE (" & ConditionColumn & " IN " & IDRecords & ") OR (" & ParentColumn & " IN " & IDRecords & ") "
                    End If
                Else
                    ' This query declares no @IDs or #IDs set, so the join to the ID set is first
                    ' replaced by the plain table.
                    If MainBand Then
                        Return "SELECT * FROM (" & Preselection.GetRecordUpdateQry(QrySelectionWOConditions) & ") DTBL WHERE " & ConditionColumn & " IN " & IDRecords
                    Else
                        Return "SELECT * FROM (" & Preselection.GetRecordUpdateQry(QrySelectionWOConditions) & ") DTBL WHERE (" & ConditionColumn & " IN " & IDRecords & ") OR (" & ParentColumn & " IN " & IDRecords & ") "
                    End If
                End If
            End Function

            ReadOnly Property MainBand As Boolean
                Get
                    ' True exactly when the band has no ParentColumn.
                    Return If(ParentColumn.Length = 0, True, False)
                End Get
            End Property

            Private disposedValue As Boolean ' Zjistěte si vícenásobná volání


            Protected Overridable Sub Dispose(disposing As Boolean)
                If Not Me.disposedValue Then
                    ' Also disposes the held preselection, which leaves its Qry empty. The band's
                    ' strings are then emptied and the index list cleared; the flag makes later
                    ' calls no-ops.
                    If Preselection IsNot Nothing Then Preselection.Dispose()
                    QrySelection = String.Empty
                    QrySelectionWOConditions = String.Empty
                    ParentColumn = String.Empty
                    QryOrder = String.Empty
                    IndexCollection.Clear()
                End If
                Me.disposedValue = True
            End Sub

            ' Tuto kód připojen pro správnou implementaci vzorek Uvolnit.
            Public Sub Dispose() Implements IDisposable.Dispose
                ' Neměňte kód zde, zadejte kód vyčištění v disposing Dispose(Boolean) přetížení.
                Dispose(True)
            End Sub

        End Class

    End Class
End Namespace
