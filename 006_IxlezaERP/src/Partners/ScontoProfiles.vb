' Represents one sconto profile row (name, discount, number of days and two integer parameters)
' and provides shared helpers that create, read, check, update and delete rows in
' SYSTEM_Kontakty_CIS_SCONTO_Profiles. To create a profile, CreateNewRecord inserts a blank row
' and returns an object holding only the new ID; the caller fills in the fields and calls Save,
' which updates the row by ID. The shared methods catch every exception and log it, then return an
' empty or default result (or False, or True for the name check) instead of throwing.
Option Explicit On
Option Strict On

Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia.SQLClient

Namespace Partners
	Public Class ScontoProfiles

#Region "Instance"

		' public properties
		Public Property ID As Int32 = -1
		Public Property Name As String = ""
		Public Property Discount As Decimal = 0
		Public Property NumberOfDays As Int32 = 0
		Public Property ParamT As Integer = 0
		Public Property ParamPT As Integer = 0
		' ---------------------------------------------


		' constructor
		Public Sub New()

		End Sub
		''' <summary>
		''' Used by GetScontoProfilesList to turn each result row into an object.
		''' </summary>
		Public Sub New(ID As Int32, Name As String, Discount As Decimal, NumberOfDays As Int32, ParamT As Integer, ParamPT As Integer)
			Me.ID = ID
			Me.Name = Name
			Me.Discount = Discount
			Me.NumberOfDays = NumberOfDays
			Me.ParamT = ParamT
			Me.ParamPT = ParamPT
		End Sub
		' ---------------------------------------------

		Public Sub Save()
			' Delegates to the shared Save, which writes every field of this instance over the row
			' with the same ID.
			Save(Me)
		End Sub

#End Region


#Region "Shared"

		''' <summary>
		''' Only ID is set from the new row; the other fields stay at their defaults until Save
		''' writes them.
		''' </summary>
		Public Shared Function CreateNewRecord() As ScontoProfiles
			Dim ScontoProfile As New ScontoProfiles

			' insert new record to the data table and obtain the ID
			ScontoProfile.ID = CInt(Table.AddRow("SYSTEM_Kontakty_CIS_SCONTO_Profiles"))

			Return ScontoProfile
		End Function

		''' <summary>
		''' Loads through the list loader filtered to this single ID. If the ID is missing, or the
		''' conversion or query fails, a default profile with ID -1 is returned.
		''' </summary>
		Public Shared Function GetScontoProfile(ScontoProfileID As Object) As ScontoProfiles
			Try
				Dim ScontoProfiles As Dictionary(Of Int32, Partners.ScontoProfiles) = GetScontoProfilesList(CInt(ScontoProfileID))

				If ScontoProfiles.ContainsKey(CInt(ScontoProfileID)) Then
					Return ScontoProfiles(CInt(ScontoProfileID))
				Else
					Return New Partners.ScontoProfiles()
				End If

			Catch ex As Exception
				ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				Return New Partners.ScontoProfiles()
			End Try
		End Function

		''' <summary>
		''' The default -1 loads every profile. Numeric columns are read as Double and then
		''' converted; CInt rounds half to even, so 2.5 days becomes 2 and 3.5 becomes 4. A failure
		''' at any point gives an empty dictionary.
		''' </summary>
		Public Shared Function GetScontoProfilesList(Optional FilteredScontoProfileID As Int32 = -1) As Dictionary(Of Int32, ScontoProfiles)
			Try
				Dim ScontoProfiles As New Dictionary(Of Integer, ScontoProfiles)

				Using sqlcmd As New SQLCommand()
					sqlcmd.CommandText = GetScontoProfilesListSQLString(FilteredScontoProfileID)

					Do While sqlcmd.Read
						ScontoProfiles.Add(sqlcmd.ReadInt32("ID"), New ScontoProfiles(sqlcmd.ReadInt32("ID"),
							   sqlcmd.ReadString("ProfileName"), CDec(sqlcmd.ReadDouble("Discount")),
							   CInt(sqlcmd.ReadDouble("DaysCount")), CInt(sqlcmd.ReadDouble("ParamT")), CInt(sqlcmd.ReadDouble("ParamPT"))))
					Loop
				End Using

				Return ScontoProfiles

			Catch ex As Exception
				ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				Return New Dictionary(Of Int32, Partners.ScontoProfiles)
			End Try
		End Function

		Public Shared Function GetScontoProfilesListSQLString(Optional FilteredScontoProfileID As Int32 = -1) As String
			Dim qScontoProfiles As New Database.Query

			With qScontoProfiles
				.Append("	SELECT		ID, ")
				.Append("				ProfileName, ")
				.Append("				Discount, ")
				.Append("				DaysCount, ")
				.Append("				ParamT, ")
				.Append("				ParamPT ")
				.Append("	FROM		SYSTEM_Kontakty_CIS_SCONTO_Profiles		with (nolock) ")

				' Any negative ID drops the WHERE clause; 0 or higher filters to that single ID.
				If FilteredScontoProfileID >= 0 Then
					.Append("	WHERE	ID = " & FilteredScontoProfileID & "	")
				End If
			End With

			Return qScontoProfiles.Text
		End Function

		''' <summary>
		''' Excluding the given ID lets a profile keep its own name when it is edited. The name is
		''' trimmed and compared for equality.
		''' </summary>
		Public Shared Function ExistsWithSameName(Name As String, ExcludedScontoProfileID As Int32) As Object
			Try
				Using SqlCmd As New SQLCommand
					SqlCmd.CommandText = "SELECT count(*) FROM SYSTEM_Kontakty_CIS_SCONTO_Profiles with (nolock) WHERE ProfileName = " & SqlCmd.AddParameter("Name", SqlDbType.NVarChar, Name.Trim) & " AND ID<>" & ExcludedScontoProfileID

					' A count above zero means another profile, not the excluded one, already uses
					' the trimmed name.
					If SqlCmd.ScalarInt32(0) > 0 Then
						Return True
					Else
						Return False
					End If
				End Using
			Catch ex As Exception
				ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				' On an error the name is reported as taken, so a caller that checks before saving
				' will not create a duplicate.
				Return True
			End Try
		End Function

		''' <summary>
		''' Overwrites all five editable columns of the row with the profile's ID; if no row has
		''' that ID, nothing changes. Errors are logged and never reach the caller.
		''' </summary>
		Public Shared Sub Save(ScontoProfile As ScontoProfiles)
			Try
				Using sqlcmd As New SQLCommand()
					Dim q As New Database.Query()

					q.Append("	UPDATE		SYSTEM_Kontakty_CIS_SCONTO_Profiles ")
					q.Append("	SET			ProfileName = " & sqlcmd.AddParameter("ProfileName", SqlDbType.NVarChar, ScontoProfile.Name) & ", ")
					q.Append("				Discount = " & sqlcmd.AddParameter("Discount", SqlDbType.Decimal, ScontoProfile.Discount) & ", ")
					q.Append("				DaysCount = " & sqlcmd.AddParameter("DaysCount", SqlDbType.Int, ScontoProfile.NumberOfDays) & ", ")
					q.Append("				ParamT = " & sqlcmd.AddParameter("ParamT", SqlDbType.Int, ScontoProfile.ParamT) & ", ")
					q.Append("				ParamPT = " & sqlcmd.AddParameter("ParamPT", SqlDbType.Int, ScontoProfile.ParamPT) & " ")
					q.Append("	WHERE		ID = " & ScontoProfile.ID)

					sqlcmd.CommandText = q.Text

					sqlcmd.ExecuteNonQuery()
				End Using
			Catch ex As Exception
				ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub

		Public Shared Function Delete(ScontoProfileID As Integer) As Boolean
			' Wraps the single ID in a one-element list so that both overloads share the same
			' delete path.
			Return Delete(New List(Of Integer)(New Integer() {ScontoProfileID}))
		End Function

		Public Shared Function Delete(ScontoProfileIDs As List(Of Integer)) As Boolean
			Try
				Using sqlcmd As New SQLCommand()
					' Deletes the profiles first, then sets ID_ScontoProfile to -1 on every
					' customer-info row that pointed to them. If the delete fails, the reset is
					' skipped and the method returns False.
					sqlcmd.CommandText = "DELETE SYSTEM_Kontakty_CIS_SCONTO_Profiles WHERE ID IN (" & String.Join(",", ScontoProfileIDs) & ")"
					sqlcmd.ExecuteNonQuery()

					sqlcmd.CommandText = "UPDATE SYSTEM_Kontakty_CustomInfo SET ID_ScontoProfile = -1 WHERE ID_ScontoProfile IN (" & String.Join(",", ScontoProfileIDs) & ")"
					sqlcmd.ExecuteNonQuery()
				End Using

				Return True
			Catch ex As Exception
				ERP.Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
				Return False
			End Try
		End Function

#End Region


	End Class
End Namespace
