' Models one confirmation record stored in GLOBAL_Confirmation and linked to a row in another
' table, where the table and the column holding the confirmation ID depend on its
' ConfirmationType. An ID of -1 marks an unsaved instance. Save first creates a row for such an
' instance, then writes every field, then writes the ID into the linked row. The shared lookups
' find a linked confirmation by reading the link column of the connected row.
' ChangeConfirmationStatus chains ExistsConfirmation, GetConfirmationIDByConnectedID, GetByID and
' Save to update a confirmation in place or to create and link a new one.
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.General.Confirmation
Imports Ixleza.ElvaLia.General
Imports Ixleza.ElvaLia.SQLClient

Namespace General.Confirmation
    Public Class Confirmation

#Region "Properties"

        ''' <summary>
        ''' A value of -1 means no GLOBAL_Confirmation row exists yet, and Save checks for it to
        ''' decide whether to create one.
        ''' </summary>
        Public Property ID As Integer
        Public Property State As ConfirmationState
        Public Property Type As ConfirmationType
        Public Property DateTime As Date
        Public Property Note As String
        Public Property Solution As String
        Public Property UserID As Integer

#End Region

#Region "Konstruktory"

        Sub New(ByVal type As ConfirmationType, ByVal state As ConfirmationState, dateTime As Date, note As String, solution As String, ByVal userID As Integer)
            ' Every constructor starts at ID -1, so the first Save of a new instance inserts a
            ' row.
            Me.ID = - 1
            Me.Type = type
            Me.State = state
            Me.DateTime = dateTime
            Me.Note = note
            Me.Solution = solution
            Me.UserID = userID
        End Sub

        ''' <summary>
        ''' Solution is left unset in this overload, and Save writes whatever it holds.
        ''' </summary>
        Sub New(ByVal type As ConfirmationType, ByVal state As ConfirmationState, dateTime As Date, note As String, ByVal userID As Integer)
            Me.ID = - 1
            Me.Type = type
            Me.State = state
            Me.DateTime = dateTime
            Me.Note = note
            Me.UserID = userID
        End Sub

        ''' <summary>
        ''' Note and Solution both stay unset here, as they do when ChangeConfirmationStatus creates
        ''' a confirmation.
        ''' </summary>
        Sub New(ByVal type As ConfirmationType, ByVal state As ConfirmationState, dateTime As Date, ByVal userID As Integer)
            Me.ID = - 1
            Me.Type = type
            Me.State = state
            Me.DateTime = dateTime
            Me.UserID = userID
        End Sub

        ''' <summary>
        ''' GetConfirmationByID uses this overload only to get an instance on which to call GetByID.
        ''' </summary>
        Protected Sub New()
            Me.ID = - 1
        End Sub

#End Region

#Region "Shared"

        Public Shared Function AddConfirmation(ByVal confirmation As Confirmation, ByVal ConnectedID As Integer) As MethodResponse(Of Integer)
            ' Resetting the ID makes Save create a new GLOBAL_Confirmation row even if the object
            ' was loaded earlier, instead of overwriting that row.
            confirmation.ID = - 1
            Return confirmation.Save(ConnectedID)
        End Function

        Public Shared Function SaveConfirmation(ByVal confirmation As Confirmation, ByVal ConnectedID As Integer) As MethodResponse(Of Integer)
            ' The current ID decides what happens: -1 inserts a new row, and any other value
            ' updates that row.
            Return confirmation.Save(ConnectedID)
        End Function

        Public Shared Function GetConfirmationByID(ByVal ConfirmationID As Integer) As MethodResponse(Of Confirmation)
            ' This instance only carries the call; the loaded data comes back as a new
            ' Confirmation inside the response.
            Dim confirmation As New Confirmation ()
            Return confirmation.GetByID(ConfirmationID)
        End Function

        Private Shared Function GetTableAndColumnName(ByVal ConfirmationType As ConfirmationType) As TableColumnPair
            Dim result As New TableColumnPair()

            ' Each case gives the linked table and the column in it that receives the confirmation
            ' ID. A type with no case returns the pair as constructed, and Save rejects a pair
            ' whose TableName is empty.
            Select Case ConfirmationType
                Case ConfirmationType.Voyage

                    result.TableName = "[DOPRAVA_RoutePlan_DriveOrder]"
                    result.ColumnName = "[DriveOrderStatus]"

                Case ConfirmationType.VoyageTarget

                    result.TableName = "[DOPRAVA_RoutePlan_Target]"
                    result.ColumnName = "[Confirmed]"
                Case ConfirmationType.VoyageItem
                    result.TableName = "[DOPRAVA_RoutePlan_Item]"
                    result.ColumnName = "[ConfirmationID]"
                Case ConfirmationType.Document_Custom_Item
                    result.TableName = "[DOKLADY_Polozky_CustomInfo]"
                    result.ColumnName = "[ConfirmationID]"
            End Select

            Return result
        End Function

        Public Shared Function ExistsConfirmation(ByVal ConnectedID As Integer, ByVal Type As ConfirmationType) As Boolean
            Try
                Using SQL As New SQLCommand
                    Dim tableAndColumn As TableColumnPair = GetTableAndColumnName(Type)
                    ' The inner query reads the link column of the connected row, and the outer
                    ' query checks that this ID exists in GLOBAL_Confirmation. For example, if the
                    ' linked row holds 57 and row 57 exists, the result is 57. If either is
                    ' missing, ISNULL gives -1.
                    SQL.CommandText = "
	SELECT	ISNULL	(( 
					SELECT		ID 
					FROM		GLOBAL_Confirmation		WITH (NOLOCK) 
					WHERE		ID =	(	SELECT		" & tableAndColumn.ColumnName & " 
											FROM		" & tableAndColumn.TableName & " WITH (NOLOCK) 
											WHERE		ID = " & ConnectedID & " 
										) 
					), -1) "
                    Dim ConfirmationID As Integer = SQL.ScalarInt32.ToString.ToInt32(-1)

                    ' Comparing against 0 treats both -1 and a link value of 0 as having no
                    ' confirmation.
                    Return ConfirmationID > 0

                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                ' Any failure is logged and reported as no confirmation, so callers go on to
                ' create one.
                Return False
            End Try
        End Function

        Public Shared Function GetConfirmationIDByConnectedID(ByVal ConnectedID As Integer, ByVal Type As ConfirmationType) As Integer
            Try
                Using SQL As New SQLCommand
                    Dim tableAndColumn As TableColumnPair = GetTableAndColumnName(Type)
                    ' This runs the same lookup as ExistsConfirmation without the ISNULL wrapper,
                    ' and it relies on ToInt32(-1) for the result.
                    SQL.CommandText = "
	SELECT		ID 
	FROM		GLOBAL_Confirmation		WITH (NOLOCK) 
	WHERE		ID =	(	SELECT		" & tableAndColumn.ColumnName & " 
							FROM		" & tableAndColumn.TableName & " WITH (NOLOCK) 
							WHERE		ID = " & ConnectedID & " 
						) "

                    Return SQL.ScalarInt32.ToString.ToInt32(-1)
                End Using
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return - 1
            End Try
        End Function


        ''' <summary>
        ''' Updates the confirmation linked to ConnectedID, or creates and links a new one. Only an
        ''' update keeps the stored UserID: just State and DateTime change. Returns the confirmation
        ''' ID, 0 when the save fails, or -1 on an exception.
        ''' </summary>
        Public Shared Function ChangeConfirmationStatus(ByVal ConnectedID As Integer, ByVal Type As ConfirmationType, ByVal Status As ConfirmationState, ByVal UserID As Integer) As Integer
            Try
                Dim confirmation As Confirmation = Nothing
                ' Checking existence first means the ID lookup and GetByID below find a stored
                ' row. The loaded record keeps its Type, Note, Solution and UserID.
                If (ExistsConfirmation(ConnectedID, Type)) Then
                    confirmation = GetConfirmationByID(GetConfirmationIDByConnectedID(ConnectedID, Type)).ResponseValue
                    confirmation.State = Status
                    confirmation.DateTime = Date.Now
                    ' The ID is no longer -1, so Save updates the row and then writes the same ID
                    ' into the link column again.
                    Return confirmation.Save(ConnectedID).ResponseValue
                Else
                    ' A new confirmation gets the caller's UserID. AddConfirmation resets its ID
                    ' to -1 and links it to ConnectedID.
                    confirmation = New Confirmation(Type, Status, Date.Now, UserID)
                    Return AddConfirmation(confirmation, ConnectedID).ResponseValue
                End If
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return - 1
            End Try
        End Function

#End Region

#Region "Methods"


        Public Function Save(ByVal ConnectedID As Integer) As MethodResponse(Of Integer)
            Dim result As New MethodResponse(Of Integer)
            Try

                Using SQL As New SQLCommand
                    Dim TableAndColumn As TableColumnPair = GetTableAndColumnName(Me.Type)
                    ' An unmapped type ends with BadRequest before any database write.
                    If (TableAndColumn.TableName.Equals("")) Then
                        result.ResponseStatus = New ResponseStatus(MethodResponseStatus.BadRequest, "Neznámý typ potvrzení")
                    Else


                        ' The new ID comes from AddRow. The UPDATE below then fills that row, so
                        ' inserting always happens in these two steps.
                        If (Me.ID = - 1) Then Me.ID = CInt(Ixleza.ERP.Database.Table.AddRow("GLOBAL_Confirmation"))
                        SQL.CommandText = "
 UPDATE [GLOBAL_Confirmation] 
 SET    [Type] = @TYPE, 
        [Status] = @STATUS, 
        [Note] = @NOTE, 
        [Date] = @DATE, 
        [Solution] = @SOLUTION, 
        [UserID] = @USERID 
 WHERE  [ID] = @ID "
                        SQL.AddParameter("@ID", SqlDbType.Int, Me.ID)
                        SQL.AddParameter("@TYPE", SqlDbType.Int, Me.Type)
                        SQL.AddParameter("@STATUS", SqlDbType.Int, Me.State)
                        SQL.AddParameter("@NOTE", SqlDbType.NVarChar, Me.Note)
                        SQL.AddParameter("@DATE", SqlDbType.DateTime, Me.DateTime)
                        SQL.AddParameter("@SOLUTION", SqlDbType.NVarChar, Me.Solution)
                        SQL.AddParameter("@USERID", SqlDbType.NVarChar, Me.UserID)
                        ' If no row has this ID, the result is SaveFailure with no ResponseValue,
                        ' and the linked table is left unchanged.
                        If (SQL.ExecuteNonQuery > 0) Then
                            result.ResponseStatus = New ResponseStatus(MethodResponseStatus.Success)
                            result.ResponseValue = Me.ID
                        Else
                            result.ResponseStatus = New ResponseStatus(MethodResponseStatus.SaveFailure)
                            Return result
                        End If
                        ' Writes this confirmation's ID into the linked row's column chosen by
                        ' Type. The status set here replaces the one from the first UPDATE.
                        ' This runs only when that first UPDATE changed a row.
                        SQL.CommandText = "
 UPDATE " & TableAndColumn.TableName & " 
 SET " & TableAndColumn.ColumnName & " = " & Me.ID & " 
 WHERE [ID] = " & ConnectedID
                        ' ModificationFailure means ConnectedID matched no row. By then the
                        ' confirmation row is already written and ResponseValue already holds its
                        ' ID.
                        If (SQL.ExecuteNonQuery > 0) Then
                            result.ResponseStatus = New ResponseStatus(MethodResponseStatus.Success)
                        Else
                            result.ResponseStatus = New ResponseStatus(MethodResponseStatus.ModificationFailure)
                        End If

                    End If
                End Using
            Catch ex As Exception
                ' ResponseValue keeps whatever was set before the exception, so it may already
                ' hold the new ID.
                result.ResponseStatus = New ResponseStatus(MethodResponseStatus.UnexpectedFailure, ex.Message.ToString())
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
            Return result
        End Function

        Public Function GetByID(ByVal ConfirmationID As Integer) As MethodResponse(Of Confirmation)
            Dim result As New MethodResponse(Of Confirmation)
            Try

                Using SQL As New SQLCommand
                    Dim dr As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                    SQL.CommandText = "
 SELECT [Type], 
        [Status], 
        [Note], 
        [Date], 
        [Solution], 
        [UserID] 
 FROM   [GLOBAL_Confirmation] with (nolock) 
 WHERE  [ID] = @ID "
                    SQL.AddParameter("@ID", SqlDbType.Int, ConfirmationID)
                    dr = SQL.ExecuteReader()
                    If (dr.HasRows) Then
                        ' Only the first matching row is read.
                        dr.Read()
                        ' Type and Status fall back to -1 if they don't parse, and Note and
                        ' Solution are trimmed. A NULL Date makes CDate throw, which ends as
                        ' UnexpectedFailure.
                        result.ResponseValue = New Confirmation(dr("Type").ToString().ToInt32(-1), dr("Status").ToString.ToInt32(-1), CDate(dr("Date")), dr("Note").ToString.Trim, dr("Solution").ToString.Trim, dr("UserID").ToString.Trim)
                        ' The ID must be set after construction because the constructor resets it
                        ' to -1. Without this step, a later Save would insert a duplicate row.
                        result.ResponseValue.ID = ConfirmationID
                        result.ResponseStatus = New ResponseStatus(MethodResponseStatus.Success)
                    Else
                        ' When no row is found, ResponseValue stays Nothing, so callers must check
                        ' the status before using it.
                        result.ResponseStatus = New ResponseStatus(MethodResponseStatus.NotFound)
                    End If
                End Using
            Catch ex As Exception
                result.ResponseStatus = New ResponseStatus(MethodResponseStatus.UnexpectedFailure, ex.Message.ToString())
                Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
            End Try
            Return result
        End Function

#End Region

    End Class

End Namespace
