' Keeps order-numbering prefix and suffix strings per order origin, and reads or writes them in
' GLOBAL_Numbering_Orders. GetOrderPrefixSuffix runs the SELECT built by
' GetOrderPrefixSuffixSQLString. It copies each row's Prefix and Suffix onto the caller's
' OrderPrefix objects whose ID equals the row's OrderOriginID. Save replaces the stored row for
' one origin, or removes it when both strings are empty.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Database
Imports Ixleza.ERP.Errors
Namespace Documents.Orders.Customer
    Public Class OrderPrefix


#Region "Properties"
        ''' <summary>
        ''' Defaults to -1, and GetOrderPrefixSuffix compares it with each row's OrderOriginID.
        ''' </summary>
        Public Property ID As Integer = -1
        Public Property OrderOriginText As String = ""
        Public Property Prefix As String = ""
        Public Property Suffix As String = ""

#End Region

#Region "Construct"
        Public Sub New()

        End Sub
        Public Sub New(ID As Integer, OrderOriginText As String, Prefix As String, Suffix As String)
            Me.ID = ID
            Me.OrderOriginText = OrderOriginText
            Me.Prefix = Prefix
            Me.Suffix = Suffix
        End Sub


#End Region

#Region "Methods"
        Public Shared Function GetOrderPrefixSuffixSQLString(Optional FilteredID As Integer = -1) As String

            Dim q As New Query
            q.Append("	SELECT		OrderOriginID, ")
            ' A NULL Prefix or Suffix comes back as an empty string, so readers get no DBNull for
            ' these columns.
            q.Append("				isnull(Prefix, '') Prefix, ")
            q.Append("				isnull(Suffix, '') Suffix ")
            q.Append("	FROM		GLOBAL_Numbering_Orders		with (nolock) ")
            ' A negative FilteredID, including the default -1, adds no WHERE clause and reads
            ' every row.
            If FilteredID >= 0 Then q.Append("	WHERE	ID = " & FilteredID & "	")
            Return q.Text

        End Function

        Public Shared Function GetOrderPrefixSuffix(OrderPrefixs As List(Of OrderPrefix), Optional FilteredID As Integer = -1) As List(Of OrderPrefix)

            Try
                Using com As New SQLCommand
                    com.CommandText = GetOrderPrefixSuffixSQLString(FilteredID)
                    Do While com.Read
                        Dim orderOrderType As Integer = com.ReadInt32("OrderOriginID")
                        Dim orderPrefix As String = com.ReadString("Prefix")
                        Dim orderSuffix As String = com.ReadString("Suffix")

                        ' Every OrderPrefix with a matching ID is updated in place. When several
                        ' rows share an origin, the last one read wins, and objects with no
                        ' matching row keep their current values.
                        For Each operfix As OrderPrefix In OrderPrefixs
                            If operfix.ID = orderOrderType Then
                                operfix.Prefix = orderPrefix
                                operfix.Suffix = orderSuffix
                            End If
                        Next

                    Loop
                End Using
                ' Returns the same list that was passed in, now updated.
                Return OrderPrefixs
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                ' On failure, returns a new empty list, while the passed list may already hold
                ' partial updates.
                Return New List(Of OrderPrefix)
            End Try

        End Function

        Public Shared Sub Save(ID As Integer, Prefix As String, Suffix As String)

            Try
                Using com As New SQLCommand
                    ' Or evaluates both sides, so a Nothing Prefix or Suffix throws here and the
                    ' Catch below logs it.
                    If (Prefix.Length > 0 Or Suffix.Length > 0) Then
                        ' The delete followed by the insert replaces any existing row for the
                        ' origin. Prefix and Suffix go in as NVarChar parameters, while ID is
                        ' concatenated into the text.
                        com.CommandText = "   " & vbCrLf &
                                          "DELETE	GLOBAL_Numbering_Orders WHERE OrderOriginID = " & ID & " " & vbCrLf &
                                          "INSERT INTO GLOBAL_Numbering_Orders (OrderOriginID, Prefix, Suffix) " & vbCrLf &
                                          "SELECT " & ID & ", " & com.AddParameter("Prefix", SqlDbType.NVarChar, Prefix) & ", " & com.AddParameter("Suffix", SqlDbType.NVarChar, Suffix)
                    Else
                        ' With both strings empty, the origin's row is only removed, so a later
                        ' GetOrderPrefixSuffix finds no row and leaves that object's values
                        ' unchanged.
                        com.CommandText = "DELETE	GLOBAL_Numbering_Orders WHERE OrderOriginID = " & ID
                    End If

                    com.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try

        End Sub

#End Region

    End Class
End Namespace
