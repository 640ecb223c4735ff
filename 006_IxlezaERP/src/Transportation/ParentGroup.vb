' ParentGroup holds one record from DOPRAVA_CIS_ParentGroups: ID, name, manifest email and commit
' flag. ParentGroupList fills these instance values in bulk. Shared properties read single columns
' for one ID directly. A shared function maps each group to its transport service IDs.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Errors

Namespace Transportation

    Public Class ParentGroup

        ''' <summary>
        ''' Defaults of -1, "" and False remain until a loader such as
        ''' ParentGroupList.ProcessInternal sets the values.
        ''' </summary>
        Public Property ID As Integer = -1
        Public Property Name As String = ""
        Public Property ManifestEmail As String = ""
        Public Property CommitPackingLabels As Boolean = False

        ''' <summary>
        ''' Only the ID is set here, and the other properties keep their defaults.
        ''' </summary>
        Public Sub New(ID As Integer)
            Me.ID = ID
        End Sub

#Region "ToString"

        ''' <summary>
        ''' Returns Name, so a group shows as its name in lists, or as "" before it is loaded.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function

#End Region

#Region "Properties"


        ''' <summary>
        ''' IDs below 1 return "" without a query, and the result is trimmed. This getter has no Try
        ''' block, so database errors reach the caller.
        ''' </summary>
        Public Shared ReadOnly Property Name(ID As Integer) As String
            Get
                If ID < 1 Then Return ""

                Using SQL As New SQLClient.SQLCommand("SELECT GroupName FROM DOPRAVA_CIS_ParentGroups with (nolock) where ID=" & ID)
                    Return SQL.ScalarString.Trim
                End Using

            End Get
        End Property


        Public Shared ReadOnly Property ManifestEmail(ByVal ID As Integer) As String
            Get

                Using SQL As New SQLClient.SQLCommand

                    Try

                        ' The ID is sent as the @ID parameter rather than as literal text.
                        SQL.CommandText = "
	SELECT		ManifestEmail 
	FROM		DOPRAVA_CIS_ParentGroups		with (nolock) 
	WHERE		ID = " & SQL.AddParameter("@ID", SqlDbType.Int, ID) & " 
	 "
                        Return SQL.ScalarString

                    Catch ex As Exception
                        Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                        ' On failure it logs and returns "". The sibling getters return False and
                        ' -1 instead.
                        Return ""
                    End Try

                End Using

            End Get
        End Property

        Public Shared ReadOnly Property CommitPackingLabels(ByVal ID As Integer) As Boolean
            Get

                Using SQL As New SQLClient.SQLCommand

                    Try

                        SQL.CommandText = "
	SELECT		CommitPackingLabels 
	FROM		DOPRAVA_CIS_ParentGroups		with (nolock) 
	WHERE		ID = " & SQL.AddParameter("@ID", SqlDbType.Int, ID) & " 
	 "
                        Return SQL.ScalarBoolean

                    Catch ex As Exception
                        Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                        Return False
                    End Try

                End Using

            End Get
        End Property



        Public Shared ReadOnly Property ManifestReportID(ByVal ID As Integer) As Integer
            Get

                Using SQL As New SQLClient.SQLCommand

                    Try

                        SQL.CommandText = "
	SELECT		ManifestReportID 
	FROM		DOPRAVA_CIS_ParentGroups		with (nolock) 
	WHERE		ID = " & SQL.AddParameter("@ID", SqlDbType.Int, ID) & " 
	 "
                        Return SQL.ScalarInt32

                    Catch ex As Exception
                        Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                        Return -1
                    End Try

                End Using

            End Get
        End Property

#End Region


        ''' <summary>
        ''' Builds a sorted map from group ID to its distinct service IDs. For example, rows (2,5),
        ''' (2,5), (2,8) and (1,3) give {1:[3], 2:[5,8]}. On error the map is empty.
        ''' </summary>
        Public Shared Function ListOfTransportParentGroupIDsWithTransportServiceIDs() As SortedList(Of Integer, List(Of Integer))
            Try
                Dim Items As New SortedList(Of Integer, List(Of Integer))

                Using SQL As New SQLClient.SQLCommand
                    Dim SQLReader As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    SQL.CommandText = "SELECT TransportParentGroupID, TransportServiceID FROM DOPRAVA_TransportServiceInTransportParentGroup with (NOLOCK)"

                    SQLReader = SQL.ExecuteReader()
                    Dim ParentGroupID As Integer = -1
                    Dim TransportServiceID As Integer = -1

                    While SQLReader.Read

                        ' Values that do not convert become -1, so the check below skips them.
                        ParentGroupID = SQLReader.Item("TransportParentGroupID").ToString.ToInt32(-1)
                        TransportServiceID = SQLReader.Item("TransportServiceID").ToString.ToInt32(-1)

                        ' Rows where either ID is 0 or less are ignored.
                        If ParentGroupID > 0 And TransportServiceID > 0 Then

                            If Not Items.ContainsKey(ParentGroupID) Then Items.Add(ParentGroupID, New List(Of Integer))
                            If Not Items.Item(ParentGroupID).Contains(TransportServiceID) Then Items.Item(ParentGroupID).Add(TransportServiceID)

                        End If

                    End While
                    ' Closes the reader before the command is disposed.
                    SQLReader.Close()
                End Using

                Return Items

            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                Return New SortedList(Of Integer, List(Of Integer))
            End Try
        End Function

    End Class

End Namespace
