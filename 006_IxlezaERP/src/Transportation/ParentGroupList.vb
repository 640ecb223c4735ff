' ParentGroupList holds ParentGroup objects keyed by ID. The constructors seed it with ID-only
' groups. ProcessInternal, the base class hook, then fills in name, manifest email and commit flag
' with one query over all keys.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Errors

Namespace Transportation

    Public Class ParentGroupList
        Inherits Ixleza.ElvaLia.General.ParallelList(Of Integer, ParentGroup)

        Public Class Params
            ''' <summary>
            ''' The language defaults to the current session language.
            ''' </summary>
            Public Sub New()
                Lang = Ixleza.ElvaLia.Culture.Languages._NA
                Lang = Session.Info.Language
            End Sub

            Public Property Lang As Ixleza.ElvaLia.Culture.Languages

        End Class

        Private Property Options As Params

        Public Sub New(IDs As List(Of Integer))
            For Each ID In IDs
                ' Each ID gets an empty ParentGroup, which ProcessInternal fills in later.
                Me.TryAdd(ID, New ParentGroup(ID))
            Next
            Options = New Params
        End Sub

        Public Sub New(IDs As List(Of Integer), Params As Params)
            For Each ID In IDs
                Me.TryAdd(ID, New ParentGroup(ID))
            Next
            Options = Params
        End Sub

        Protected Overrides Sub ProcessInternal()
            Try
                Using SQL As New SQLClient.SQLCommand
                    ' The list keys are sent as a one-column table. The INNER JOIN returns rows
                    ' only for IDs that exist, so missing IDs keep their defaults.
                    Dim TableIDs As String = SQL.Bulk.Add1ColumnTable("IDs", "ID", Keys.ToList)
                    Dim SQLQuery As New Database.Query
                    SQLQuery.Append("	SELECT		DOPRAVA_CIS_ParentGroups.ID, ")
                    SQLQuery.Append("				DOPRAVA_CIS_ParentGroups.GroupName, ")
                    SQLQuery.Append("				DOPRAVA_CIS_ParentGroups.ManifestEmail,	")
                    SQLQuery.Append("				DOPRAVA_CIS_ParentGroups.CommitPackingLabels	")
                    SQLQuery.Append("	FROM		" & TableIDs)
                    SQLQuery.Append("	INNER JOIN	DOPRAVA_CIS_ParentGroups	with (nolock)	ON	DOPRAVA_CIS_ParentGroups.ID = " & TableIDs & ".ID ")
                    SQLQuery.Append(" ")
                    SQL.CommandText = SQLQuery.Text

                    ' Each returned row updates, in place, the group already stored under its ID.
                    While SQL.Read
                        Dim ParentGroup As ParentGroup = Me.Item(SQL.ReadInt32("ID"))
                        ParentGroup.Name = SQL.ReadString("GroupName")
                        ParentGroup.ManifestEmail = SQL.ReadString("ManifestEmail")
                        ParentGroup.CommitPackingLabels = SQL.ReadBoolean("CommitPackingLabels")
                    End While

                End Using

            Catch ex As Exception
                ' Errors are logged but not rethrown, so any groups not yet filled keep their
                ' defaults.
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try

        End Sub

    End Class

End Namespace
