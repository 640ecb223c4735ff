' Abstract base for building notification texts for one subject type. It holds four keyed marker
' collections: construct elements, constants, variables and patterns. The constructor loads
' construct elements, then constants from an enum, then variables and patterns from the
' GLOBAL_Notifications tables. ReInit fills constant and variable texts for a concrete subject.
' CompleteText then expands a template in this order: patterns, then variables, then constants,
' with a construct-element pass before, between and after these stages. The add, store, archive
' and delete methods write to the database first and then update the shared in-memory lists.
Imports System.Text.RegularExpressions
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient

Namespace Notifier.Designer

	Public MustInherit Class SubjectBase
		Implements IDisposable

		''' <summary>
		''' Assigned only in the constructor through its backing field. It goes into every query's
		''' WHERE clause and into the marker keys that SetText looks up.
		''' </summary>
		Public ReadOnly Property SubjectType As SubjectTypes = SubjectTypes._NA
		''' <summary>
		''' Keyed by element ID; AddConstructElement keeps the first element for an ID. Dispose
		''' disposes every element held here.
		''' </summary>
		Public ReadOnly Property ConstructElements As New SortedList(Of ConstructElementIDs, MarkerConstructElement)
		''' <summary>
		''' Keyed by each marker's Key. SetText finds entries through MarkerBase.MakeKey, so a text
		''' only lands here when the two keys agree.
		''' </summary>
		Public ReadOnly Property Constants As New SortedList(Of String, MarkerConstant)
		Public ReadOnly Property Variables As New SortedList(Of String, MarkerVariable)
		''' <summary>
		''' Keys are searched for literally in template text; values supply the replacement text in
		''' CompleteText.
		''' </summary>
		Public ReadOnly Property Patterns As New SortedList(Of String, MarkerPattern)

		''' <summary>
		''' Called from the base constructor, so an override runs before the derived class's
		''' constructor body and cannot rely on state that body sets.
		''' </summary>
		Public MustOverride Sub LoadConstructElements()
		''' <summary>
		''' Used by ReInit only when no explicit constant texts are supplied.
		''' </summary>
		Public MustOverride Sub FillConstantsBySubjectIDs(SubjectID As Integer, SubSubjectID As Integer)
		''' <summary>
		''' Runs three times per CompleteText call, so it must tolerate text that has already been
		''' processed.
		''' </summary>
		Public MustOverride Function CompleteTextConstructElements(Text As String) As String

		''' <summary>
		''' Load order matters only for derived overrides. Variables and patterns each come from a
		''' database query, and a failed query leaves that list partly or wholly empty.
		''' </summary>
		Public Sub New(SubjectType As SubjectTypes, EnumTypeForConstants As Type)
			Me._SubjectType = SubjectType

			LoadConstructElements()
			LoadConstants(EnumTypeForConstants)
			LoadVariables()
			LoadPatterns()
		End Sub

		''' <summary>
		''' An explicit, non-empty constant list takes precedence over a subject lookup. Variables
		''' are always refreshed, but FillVariablesBySubject skips SubjectID &lt;= 0, so their old
		''' texts then remain.
		''' </summary>
		Public Sub ReInit(SubjectID As Integer, SubSubjectID As Integer, Constants As SortedList(Of MarkerIDs, String))
			If Constants IsNot Nothing AndAlso Constants.Count > 0 Then
				FillConstantsByConstants(Constants)
			Else
				FillConstantsBySubjectIDs(SubjectID, SubSubjectID)
			End If

			FillVariablesBySubject(SubjectID)
		End Sub

		''' <summary>
		''' A duplicate ID is ignored silently rather than replacing the stored element.
		''' </summary>
		Public Sub AddConstructElement(ConstructElement As MarkerConstructElement)
			If Not ConstructElements.ContainsKey(ConstructElement.ID) Then
				ConstructElements.Add(ConstructElement.ID, ConstructElement)
			End If
		End Sub

#Region "Constants"
		''' <summary>
		''' Each value of EnumType is converted to MarkerIDs and becomes one constant with an empty
		''' text. Any exception, such as a duplicate key, ends the loop silently and keeps the
		''' constants added before it.
		''' </summary>
		Public Sub LoadConstants(EnumType As Type)
			Dim Name As String = ""
			Try
				For Each MarkerID As MarkerIDs In [Enum].GetValues(EnumType)
					Name = MarkerID.ToString()
					Dim Marker As New MarkerConstant(SubjectType, MarkerInputTypes.Text, MarkerID)
					Constants.Add(Marker.Key, Marker)
				Next
			Catch ex As Exception

			End Try
		End Sub
#End Region

#Region "Variables"
		''' <summary>
		''' Only rows that are not archived and belong to this subject type are loaded. On an error
		''' the exception is logged and the rows read so far stay in the list.
		''' </summary>
		Public Sub LoadVariables()
			Try
				Using SQL As New SQLCommand
					SQL.CommandText = " " & vbCrLf &
						"	SELECT		ID, " & vbCrLf &
						"				Name, " & vbCrLf &
						"				InputType " & vbCrLf &
						"	FROM		GLOBAL_Notifications_Variables		with (nolock) " & vbCrLf &
						"	WHERE		SubjectType = " & CInt(SubjectType) & " " & vbCrLf &
						"			AND Archived = 0 "

					While SQL.Read()
						Dim Marker As New MarkerVariable(SubjectType, SQL.Reader("InputType", -1), SQL.Reader("ID", -1), SQL.Reader("Name", ""))
						Variables.Add(Marker.Key, Marker)
					End While
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

		Public Sub LoadPatterns()
			Try
				Using SQL As New SQLCommand
					SQL.CommandText = " " & vbCrLf &
						"	SELECT		ID, " & vbCrLf &
						"				Name, " & vbCrLf &
						"				Text, " & vbCrLf &
						"				InputType " & vbCrLf &
						"	FROM		GLOBAL_Notifications_Patterns		with (nolock) " & vbCrLf &
						"	WHERE		SubjectType = " & CInt(SubjectType) & " " & vbCrLf &
						"			AND Archived = 0 "

					While SQL.Read()
						Dim Marker As New MarkerPattern(SubjectType, SQL.Reader("InputType", -1), SQL.Reader("ID", -1), SQL.Reader("Name", ""), SQL.Reader("Text", ""))
						Patterns.Add(Marker.Key, Marker)
					End While
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

		Public Sub FillConstantsByConstants(Constants As SortedList(Of MarkerIDs, String))
			Try
				For Each Tmp As KeyValuePair(Of MarkerIDs, String) In Constants
					SetConstantText(Tmp.Key, Tmp.Value)
				Next
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

		''' <summary>
		''' Texts are per subject and stored in GLOBAL_Notifications_VariableTexts; the variable
		''' definitions themselves are untouched.
		''' </summary>
		Public Sub FillVariablesBySubject(SubjectID As Integer)
			If SubjectID <= 0 Then Return
			Try
				For Each Variable As MarkerVariable In Variables.Values
					' Clearing first stops texts from a previously loaded subject from leaking
					' into this one.
					Variable.Text = ""
				Next
				Using SQL As New SQLCommand
					SQL.CommandText = " " & vbCrLf &
						"	SELECT		VariableID, " & vbCrLf &
						"				Text " & vbCrLf &
						"	FROM		GLOBAL_Notifications_VariableTexts		with (nolock) " & vbCrLf &
						"	WHERE		SubjectType = " & CInt(SubjectType) & " " & vbCrLf &
						"			AND SubjectID = " & SubjectID & " " & vbCrLf &
						"	 "

					' Only variables with a stored row get a text. The others stay empty.
					While SQL.Read()
						SetVariableText(SQL.Reader("VariableID", -1), SQL.Reader("Text", ""))
					End While
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

		Public Sub StoreVariablesToSubject(SubjectID As Integer)
			If SubjectID <= 0 Then Return
			Try
				Using SQL As New SQLCommand
					SQL.CommandText = ""
					For Each Variable As MarkerVariable In Variables.Values
						SQL.CommandText += " " & vbCrLf &
							"	IF EXISTS( SELECT * FROM GLOBAL_Notifications_VariableTexts with (nolock) WHERE SubjectType = " & CInt(SubjectType) & " AND SubjectID = " & SubjectID & " AND VariableID = " & CInt(Variable.MarkerID) & " ) " & vbCrLf &
							"		BEGIN " & vbCrLf &
							"			UPDATE		GLOBAL_Notifications_VariableTexts " & vbCrLf &
							"			SET			Text = @Text" & CInt(Variable.MarkerID) & " " & vbCrLf &
							"			WHERE		SubjectType = " & CInt(SubjectType) & " " & vbCrLf &
							"					AND SubjectID = " & SubjectID & " " & vbCrLf &
							"					AND VariableID = " & CInt(Variable.MarkerID) & " " & vbCrLf &
							"		END " & vbCrLf &
							"	ELSE " & vbCrLf &
							"		BEGIN " & vbCrLf &
							"			INSERT INTO	GLOBAL_Notifications_VariableTexts " & vbCrLf &
							"						(SubjectType, SubjectID, VariableID, Text) " & vbCrLf &
							"			VALUES		(" & CInt(SubjectType) & ", " & SubjectID & ", " & CInt(Variable.MarkerID) & ", @Text" & CInt(Variable.MarkerID) & ") " & vbCrLf &
							"		END " & vbCrLf &
							"	 "

						SQL.AddParameter("@Text" & CInt(Variable.MarkerID), SqlDbType.NVarChar, Variable.Text)
					Next

					SQL.ExecuteNonQuery()
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

		''' <summary>
		''' The OUTPUT clause returns the new row's ID, and that ID becomes the MarkerID of the
		''' in-memory variable. Returns Nothing when the insert or the list addition throws.
		''' </summary>
		Public Function AddVariable() As MarkerVariable
			Try
				Using SQL As New SQLCommand
					Dim DefaultName As String = "No name"
					SQL.CommandText = " " & vbCrLf &
						"	INSERT INTO		GLOBAL_Notifications_Variables " & vbCrLf &
						"					(SubjectType, Name, InputType) " & vbCrLf &
						"	OUTPUT			Inserted.ID " & vbCrLf &
						"	VALUES			(" & CInt(SubjectType) & ", @Name, " & CInt(MarkerInputTypes.Text) & ") " & vbCrLf &
						"	 "

					SQL.AddParameter("@Name", SqlDbType.NVarChar, DefaultName)
					Dim ID As Integer = SQL.ScalarInt32(-1)

					Dim Variable As New MarkerVariable(SubjectType, MarkerInputTypes.Text, ID, DefaultName)
					Variables.Add(Variable.Key, Variable)

					Return Variable
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
			Return Nothing
		End Function

		Public Sub StoreVariable(Variable As MarkerVariable)
			StoreVariables(New List(Of MarkerVariable)({Variable}))
		End Sub

		''' <summary>
		''' Stores every variable currently held, not only changed ones.
		''' </summary>
		Public Sub StoreVariable()
			StoreVariables(Variables.Values.ToList())
		End Sub

		Public Sub StoreVariables(Variables As List(Of MarkerVariable))
			Try
				Using SQL As New SQLCommand
					SQL.CommandText = ""
					For Each Variable As MarkerVariable In Variables
						SQL.CommandText += " " & vbCrLf &
							"	IF EXISTS( SELECT * FROM GLOBAL_Notifications_Variables with (nolock) WHERE ID = " & CInt(Variable.MarkerID) & " ) " & vbCrLf &
							"		BEGIN " & vbCrLf &
							"			UPDATE		GLOBAL_Notifications_Variables " & vbCrLf &
							"			SET			Name = @Name" & CInt(Variable.MarkerID) & ", " & vbCrLf &
							"						InputType = " & CInt(Variable.MarkerInputType) & " " & vbCrLf &
							"			WHERE		ID = " & CInt(Variable.MarkerID) & " " & vbCrLf &
							"		END " & vbCrLf &
							"	ELSE " & vbCrLf &
							"		BEGIN " & vbCrLf &
							"			INSERT INTO	GLOBAL_Notifications_Variables " & vbCrLf &
							"						(SubjectType, Name, InputType) " & vbCrLf &
							"			VALUES		(" & CInt(SubjectType) & ", @Name" & CInt(Variable.MarkerID) & ", " & CInt(Variable.MarkerInputType) & ") " & vbCrLf &
							"		END " & vbCrLf &
							"	 "

						SQL.AddParameter("@Name" & CInt(Variable.MarkerID), SqlDbType.NVarChar, Variable.Name)
					Next

					SQL.ExecuteNonQuery()

					' Runs only after the batch succeeded. A passed variable whose key is not in
					' the list throws here, after the database has already changed, and is only
					' logged.
					For Each Variable As MarkerVariable In Variables
						Me.Variables(Variable.Key).Name = Variable.Name
						Me.Variables(Variable.Key).MarkerInputType = Variable.MarkerInputType
					Next
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

		''' <summary>
		''' Soft delete: LoadVariables skips archived rows, so the variable disappears on the next
		''' load. The in-memory entry is removed only if the update did not throw.
		''' </summary>
		Public Sub ArchivateVariable(Variable As MarkerVariable)
			Try
				Using SQL As New SQLCommand
					SQL.CommandText = " " & vbCrLf &
						"	UPDATE		GLOBAL_Notifications_Variables " & vbCrLf &
						"	SET			Archived = 1 " & vbCrLf &
						"	WHERE		ID = " & CInt(Variable.MarkerID) & " " & vbCrLf &
						"	 "

					SQL.ExecuteNonQuery()

					Me.Variables.Remove(Variable.Key)
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

		''' <summary>
		''' Removes the definition row only; this query does not touch the texts stored in
		''' GLOBAL_Notifications_VariableTexts for that ID.
		''' </summary>
		Public Sub DeleteVariable(Variable As MarkerVariable)
			Try
				Using SQL As New SQLCommand
					SQL.CommandText = " " & vbCrLf &
						"	DELETE FROM	GLOBAL_Notifications_Variables " & vbCrLf &
						"	WHERE		ID = " & CInt(Variable.MarkerID) & " " & vbCrLf &
						"	 "

					SQL.ExecuteNonQuery()

					Me.Variables.Remove(Variable.Key)
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub
#End Region

#Region "Patterns"
		''' <summary>
		''' Mirrors AddVariable but also starts the pattern with an empty text. Returns Nothing on
		''' failure.
		''' </summary>
		Public Function AddPattern() As MarkerPattern
			Try
				Using SQL As New SQLCommand
					Dim DefaultName As String = "No name"
					SQL.CommandText = " " & vbCrLf &
						"	INSERT INTO		GLOBAL_Notifications_Patterns " & vbCrLf &
						"					(SubjectType, Name, InputType) " & vbCrLf &
						"	OUTPUT			Inserted.ID " & vbCrLf &
						"	VALUES			(" & CInt(SubjectType) & ", @Name, " & CInt(MarkerInputTypes.Text) & ") " & vbCrLf &
						"	 "

					SQL.AddParameter("@Name", SqlDbType.NVarChar, DefaultName)
					Dim ID As Integer = SQL.ScalarInt32(-1)

					Dim Pattern As New MarkerPattern(SubjectType, MarkerInputTypes.Text, ID, DefaultName, "")
					Patterns.Add(Pattern.Key, Pattern)

					Return Pattern
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
			Return Nothing
		End Function

		Public Sub StorePattern(Pattern As MarkerPattern)
			StorePatterns(New List(Of MarkerPattern)({Pattern}))
		End Sub

		''' <summary>
		''' Stores every pattern currently held.
		''' </summary>
		Public Sub StorePatterns()
			StorePatterns(Patterns.Values.ToList())
		End Sub

		Public Sub StorePatterns(Patterns As List(Of MarkerPattern))
			Try
				Using SQL As New SQLCommand
					SQL.CommandText = ""
					For Each Pattern As MarkerPattern In Patterns
						SQL.CommandText += " " & vbCrLf &
							"	IF EXISTS( SELECT * FROM GLOBAL_Notifications_Patterns with (nolock) WHERE ID = " & CInt(Pattern.MarkerID) & " ) " & vbCrLf &
							"		BEGIN " & vbCrLf &
							"			UPDATE		GLOBAL_Notifications_Patterns " & vbCrLf &
							"			SET			Name = @Name" & CInt(Pattern.MarkerID) & ", " & vbCrLf &
							"						Text = @Text" & CInt(Pattern.MarkerID) & ", " & vbCrLf &
							"						InputType = " & CInt(Pattern.MarkerInputType) & " " & vbCrLf &
							"			WHERE		ID = " & CInt(Pattern.MarkerID) & " " & vbCrLf &
							"		END " & vbCrLf &
							"	ELSE " & vbCrLf &
							"		BEGIN " & vbCrLf &
							"			INSERT INTO	GLOBAL_Notifications_Patterns " & vbCrLf &
							"						(SubjectType, Name, Text, InputType) " & vbCrLf &
							"			VALUES		(" & CInt(SubjectType) & ", @Name" & CInt(Pattern.MarkerID) & ", @Text" & CInt(Pattern.MarkerID) & ", " & CInt(Pattern.MarkerInputType) & ") " & vbCrLf &
							"		END " & vbCrLf &
							"	 "

						SQL.AddParameter("@Name" & CInt(Pattern.MarkerID), SqlDbType.NVarChar, Pattern.Name)
						SQL.AddParameter("@Text" & CInt(Pattern.MarkerID), SqlDbType.NVarChar, Pattern.Text)
					Next

					SQL.ExecuteNonQuery()

					' Me.Patterns is needed because the parameter shadows the property; copying
					' back happens only after a successful batch.
					For Each Pattern As MarkerPattern In Patterns
						Me.Patterns(Pattern.Key).Name = Pattern.Name
						Me.Patterns(Pattern.Key).Text = Pattern.Text
						Me.Patterns(Pattern.Key).MarkerInputType = Pattern.MarkerInputType
					Next
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

		''' <summary>
		''' Soft delete, matching ArchivateVariable; LoadPatterns will no longer return this row.
		''' </summary>
		Public Sub ArchivatePattern(Pattern As MarkerPattern)
			Try
				Using SQL As New SQLCommand
					SQL.CommandText = " " & vbCrLf &
						"	UPDATE		GLOBAL_Notifications_Patterns " & vbCrLf &
						"	SET			Archived = 1 " & vbCrLf &
						"	WHERE		ID = " & CInt(Pattern.MarkerID) & " " & vbCrLf &
						"	 "

					SQL.ExecuteNonQuery()

					Me.Patterns.Remove(Pattern.Key)
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

		''' <summary>
		''' Hard delete of the pattern row, followed by removal from the in-memory list.
		''' </summary>
		Public Sub DeletePattern(Pattern As MarkerPattern)
			Try
				Using SQL As New SQLCommand
					SQL.CommandText = " " & vbCrLf &
						"	DELETE FROM GLOBAL_Notifications_Patterns " & vbCrLf &
						"	WHERE		ID = " & CInt(Pattern.MarkerID) & " " & vbCrLf &
						"	 "

					SQL.ExecuteNonQuery()

					Me.Patterns.Remove(Pattern.Key)
				End Using
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub
#End Region

		''' <summary>
		''' Entry point for derived classes filling constants, for example from
		''' FillConstantsBySubjectIDs.
		''' </summary>
		Protected Sub SetConstantText(MarkerID As MarkerIDs, Text As String)
			SetText(MarkerTypes.Constant, MarkerID, Text)
		End Sub

		Protected Sub SetVariableText(MarkerID As MarkerIDs, Text As String)
			SetText(MarkerTypes.Variable, MarkerID, Text)
		End Sub

		''' <summary>
		''' Keys are rebuilt from subject type, marker type and ID. An ID with no matching entry is
		''' ignored without error.
		''' </summary>
		Private Sub SetText(MarkerType As MarkerTypes, MarkerID As MarkerIDs, Text As String)
			Try
				Dim Key As String = MarkerBase.MakeKey(SubjectType, MarkerType, MarkerID)
				If MarkerType = MarkerTypes.Constant AndAlso Constants.ContainsKey(Key) Then
					Constants(Key).Text = Text
				End If

				If MarkerType = MarkerTypes.Variable AndAlso Variables.ContainsKey(Key) Then
					Variables(Key).Text = Text
				End If
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
			End Try
		End Sub

		''' <summary>
		''' Uses whatever texts the last ReInit or fill left in place.
		''' </summary>
		Public Function CompleteText(Text As String) As String
			Return CompleteText(Text, -1, -1)
		End Function

		''' <summary>
		''' Passing a SubjectID &gt; 0 reloads constants through FillConstantsBySubjectIDs and
		''' variables for that subject before expanding.
		''' </summary>
		Public Function CompleteText(Text As String, SubjectID As Integer, SubSubjectID As Integer) As String
			Try
				If SubjectID > 0 Then
					ReInit(SubjectID, SubSubjectID, Nothing)
				End If

				Text = CompleteTextConstructElements(Text)

				Dim Replaced As Boolean = False
				' Repeats until a full pass changes nothing, so pattern texts may contain other
				' pattern keys. Example: if K1's text is "Hi K2" and K2's text is "there", "K1"
				' becomes "Hi there" within at most two passes. A pattern whose expansion
				' reintroduces its own key keeps this loop running forever.
				Do
					Replaced = False
					For Each ReplaceTuple As KeyValuePair(Of String, MarkerPattern) In Patterns
						If Text.Contains(ReplaceTuple.Key) Then
							Text = Text.Replace(ReplaceTuple.Key, ReplaceTuple.Value.Text)
							Replaced = True
						End If
					Next
				Loop While Replaced

				' Patterns may have inserted construct-element markers, so elements are completed
				' again before variables.
				Text = CompleteTextConstructElements(Text)

				' Same repeat-until-stable rule as for patterns, with the same requirement that
				' variable texts never lead back to their own keys.
				Do
					Replaced = False
					For Each ReplaceTuple As KeyValuePair(Of String, MarkerVariable) In Variables
						If Text.Contains(ReplaceTuple.Key) Then
							Text = Text.Replace(ReplaceTuple.Key, ReplaceTuple.Value.Text)
							Replaced = True
						End If
					Next
				Loop While Replaced

				Text = CompleteTextConstructElements(Text)

				' Without this guard, an empty alternation would match at every position and the
				' lookup Constants("") would throw.
				If Constants.Count > 0 Then
					' A single regex pass over all escaped keys. Replacement text is not
					' rescanned, so a constant whose text contains another key leaves that key in
					' place. The alternation follows sorted key order, so when one key is a prefix
					' of another, the one sorted first wins at that position.
					Text = Regex.Replace(Text, String.Join("|", Constants.Keys.Select(Function(K) Regex.Escape(K))), Function(M) Constants(M.Value).Text)
				End If

				Return Text
			Catch ex As Exception
				Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
				' Text has been reassigned after each stage, so a failure returns the partly
				' expanded text rather than the original.
				Return Text
			End Try
		End Function

		''' <summary>
		''' Prevents a second Dispose call from disposing construct elements twice.
		''' </summary>
		Private disposedValue As Boolean

		''' <summary>
		''' Disposes and clears construct elements and clears constants; variables and patterns are
		''' left as they are.
		''' </summary>
		Protected Overridable Sub Dispose(disposing As Boolean)
			If Not Me.disposedValue Then
				If disposing Then

				End If

				' Nicht geteilte Ressourcen freigeben
				If ConstructElements IsNot Nothing Then
					For Each ConstructElement As MarkerConstructElement In ConstructElements.Values
						ConstructElement.Dispose()
					Next
					ConstructElements.Clear()
				End If

				If Constants IsNot Nothing Then
					Constants.Clear()
				End If
			End If
			Me.disposedValue = True
		End Sub

		Public Sub Dispose() Implements IDisposable.Dispose
			Dispose(disposing:=True)
		End Sub
	End Class

End Namespace
