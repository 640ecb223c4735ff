' Turns a typed list into DataTables. DataList(Of T) reads the public properties of T by
' reflection to build one row per item. Its grouped overload builds on that table to return the
' distinct combinations of chosen columns, optionally with how many source rows each combination
' had. UnitTypeAttribute marks fields with a UnitType.
Imports System.Reflection
Imports Ixleza.ElvaLia.General.UnitsOfMeasure

Namespace General
    Public Class DataList(Of T)
        Inherits List(Of T)

        ''' <summary>
        ''' GroupFields is a comma-separated list of column names that are matched exactly, with no
        ''' trimming. Each name must be a property column produced by Table(), since its DataType is
        ''' read from that table.
        ''' </summary>
        Public ReadOnly Property Table(ByVal GroupFields As String, ByVal ItemsCount As Boolean) As DataTable
            Get
                Dim tab As New DataTable
                Try
                    tab.BeginLoadData()
                    Dim dat As DataTable = Me.Table
                    tab.Columns.Add("GroupKeyField", GetType(String))
                    Dim flds() As String = GroupFields.Split(","c)
                    Dim rws As New SortedList(Of String, Integer)

                    For Each fld As String In flds
                        tab.Columns.Add(fld, dat.Columns(fld).DataType)
                    Next

                    For Each dr As DataRow In dat.Rows
                        ' The key joins each field's text with "__". For example, fields Code,Size
                        ' with values A and 10 give "A__10__". DBNull and an empty string both
                        ' render as empty text, so they fall into the same group.
                        Dim strKey As String = ""
                        For Each fld As String In flds
                            strKey &= dr(fld).ToString & "__"
                        Next
                        If rws.ContainsKey(strKey) Then
                            rws(strKey) += 1
                        Else
                            ' Only the first row of each key creates an output row, so groups
                            ' appear in the order they are first seen; the SortedList only counts
                            ' occurrences.
                            Dim ndr = tab.Rows.Add
                            For Each fld As String In flds
                                ndr(fld) = dr(fld)
                                ndr("GroupKeyField") = strKey
                            Next
                            rws.Add(strKey, 1)
                        End If
                    Next
                    If ItemsCount Then
                        tab.Columns.Add("ItemsCount", GetType(Integer))
                        For Each r As DataRow In tab.Rows
                            r("ItemsCount") = rws(CStr(r("GroupKeyField")))
                        Next
                    End If
                    ' The helper key column is dropped after the counts are filled, leaving only
                    ' the group fields and, when requested, ItemsCount.
                    tab.Columns.Remove("GroupKeyField")
                    Return tab
                Catch ex As Exception
                    Throw ex
                Finally
                    tab.EndLoadData()
                End Try
            End Get
        End Property

        Public ReadOnly Property Table() As DataTable
            Get
                Dim tab As New DataTable
                Try
                    tab.BeginLoadData()
                    Dim t As Type = GetType(T)
                    Dim pis() As PropertyInfo = t.GetProperties
                    For Each pi As PropertyInfo In pis
                        ' Properties whose type is nested inside another type get no column, and
                        ' they are skipped again when rows are filled.
                        If pi.PropertyType.IsNested Then
                            Continue For
                        End If
                        If pi.PropertyType Is GetType(Date) Then
                            tab.Columns.Add(pi.Name, pi.PropertyType)
                        Else
                            tab.Columns.Add(pi.Name, pi.PropertyType)
                        End If
                    Next
                    ' An empty list still returns a table with all columns; the Finally block ends
                    ' load mode before the return completes.
                    If Me.Count = 0 Then
                        Return tab
                    End If

                    For Each Item As T In Me
                        Dim row = tab.NewRow
                        For Each pi As PropertyInfo In pis
                            If pi.PropertyType.IsNested Then
                                Continue For
                            End If
                            ' Properties holding Nothing are skipped, which leaves the cell as
                            ' DBNull.
                            If pi.GetValue(Item) Is Nothing Then
                                Continue For
                            End If
                            If pi.PropertyType Is GetType(Date) Then
                                ' A Date with zero ticks (Date.MinValue, the default of an unset
                                ' Date) is stored as DBNull instead.
                                If CDate(pi.GetValue(Item)).Ticks > 0 Then
                                    row(pi.Name) = pi.GetValue(Item)
                                Else
                                    row(pi.Name) = DBNull.Value
                                End If
                            Else
                                row(pi.Name) = pi.GetValue(Item)
                            End If
                        Next
                        tab.Rows.Add(row)
                    Next
                Catch ex As Exception
                    Throw ex
                Finally
                    tab.EndLoadData()
                End Try
                Return tab
            End Get
        End Property

    End Class

    <AttributeUsage(AttributeTargets.Field)>
    Public Class UnitTypeAttribute
        Inherits Attribute

        Public Property Type As UnitType

        Public Sub New(ByVal Type As UnitType)
            Me.Type = Type
        End Sub

    End Class

End Namespace
