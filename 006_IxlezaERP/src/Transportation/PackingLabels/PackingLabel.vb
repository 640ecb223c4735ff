Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.UIModels.SingleItem
Imports Ixleza.ERP.Errors
Namespace Transportation.PackingLabels
    Partial Public Class PackingLabel
        Inherits UIBase(Of IPackingLabel)

        ''' <summary>
        ''' Opens new PackingLabel UI
        ''' </summary>
        ''' <param name="PackingLabelID">ID of PackingLabel entity to open</param>
        Public Shared Sub Open(ByVal PackingLabelID As Int32)
            ' Open only forwards to the shared UI instance; if nothing has been injected into UI
            ' first, the call fails with an exception rather than doing nothing.
            If UI IsNot Nothing Then
                UI.Open(PackingLabelID)
            Else
                Throw New Exception("UI not injected")
            End If
        End Sub

        ''' <summary>
        ''' Builds, without running it, a query that returns one ID column of packing labels.
        ''' Explicit PackingLabelIDs win over ManifestIDs, which win over the date and text
        ''' conditions. The archive, warehouse and customer filters are then wrapped around
        ''' whichever branch was chosen.
        ''' </summary>
        Public Shared Function GetIDsString(WarehouseID As Integer, CustomerID As Integer, PackingLabelIDs As List(Of Integer), ManifestIDs As List(Of Integer), ShowCrates As Boolean, ShowArchived As Boolean, TextConditions As String, DateTimeConditions As String) As String
            Dim str As String = ""
            Try
                ' The later wrapping steps filter this select by its aliases (ID, WarehouseID,
                ' IsInterBranch, ID_Prijemce, ID_Partner, IsArchived), so renaming an alias here
                ' breaks them. The joined tables add no columns to the select list.
                Dim StrSQL As String = "
	SELECT		DOPRAVA_NakladoveListy.ID																						ID,  
				DOPRAVA_NakladoveListy.WarehouseID																				WarehouseID,  
				DOPRAVA_NakladoveListy.IsInterBranch																			IsInterBranch,  
				DOPRAVA_NakladoveListy.ID_Partner																				ID_Partner,  
				DOPRAVA_NakladoveListy.ID_Prijemce																				ID_Prijemce,  
				DOPRAVA_NakladoveListy.Datum_Vystaveni																			Datum ,  
				DOPRAVA_NakladoveListy.Ciselna_Rada																				Cislo ,  
				DOPRAVA_NakladoveListy.Prijemce_NazevFirmy																		Prijemce,  
				DOPRAVA_NakladoveListy.Prijemce_Mesto																			Mesto,  
				DOPRAVA_NakladoveListy.Prijemce_ICO																				ICO,  
				DOPRAVA_NakladoveListy.Stanice_Urceni																			Stanice_Urceni,  
				DOPRAVA_NakladoveListy.EAN_Dynamic																				EAN_Dynamic,  
				DOPRAVA_NakladoveListy.Slozenka_Variabil																		Slozenka_Variabil,  
				DOPRAVA_NakladoveListy.Archived																					IsArchived 
	FROM		DOPRAVA_NakladoveListy		with (nolock) 
	LEFT JOIN	DOPRAVA_CIS_SeznamDoprav	with (nolock) ON DOPRAVA_NakladoveListy.ID_Doprava = DOPRAVA_CIS_SeznamDoprav.ID 
	LEFT JOIN	DOPRAVA_Manifest			with (nolock) ON DOPRAVA_Manifest.ID = DOPRAVA_NakladoveListy.ManifestID 
	LEFT JOIN	(	SELECT		Count(ID) as PocetPriloh, 
								AttachDocID 
					FROM		(	SELECT		ID, 
												AttachDocID 
									FROM		FILES	with (nolock) 
									WHERE		AttachDocType = " & DMS.AttachmentDocuments.NAKLADOVYLIST & " 
											AND isnull(deleted,0)=0 
								) FILES 
					GROUP BY	AttachDocID 
				) FILES ON DOPRAVA_NakladoveListy.ID=FILES.AttachDocID 
	LEFT JOIN	OBJEDNAVKY					with (nolock)	ON	OBJEDNAVKY.ID = DOPRAVA_NakladoveListy.ID_Objednavka 
	LEFT JOIN	DOKLADY_Prijemky			with (nolock)	ON	DOKLADY_Prijemky.ID = DOPRAVA_NakladoveListy.ID_DodaciList 
	LEFT JOIN	DOKLADY						with (nolock)	ON	DOKLADY.ID = DOPRAVA_NakladoveListy.ID_Doklad 
	LEFT JOIN	(   SELECT      PackingLabelID										PackingLabelID, 
                              SUM(1)												NumberOfAllItems, 
                              SUM(CASE WHEN ManifestID > 0 THEN 0 ELSE 1 END)		NumberOfActiveItems 
                  FROM        DOPRAVA_NakladoveListy_Items    with (nolock) 
                  GROUP BY    PackingLabelID 
              ) Items	    ON  Items.PackingLabelID = DOPRAVA_NakladoveListy.ID 
  LEFT JOIN PROVOZOVNY_CIS_Sklady on PROVOZOVNY_CIS_Sklady.ID = DOPRAVA_NakladoveListy.WarehouseID 
  LEFT JOIN PROVOZOVNY_CIS_Strediska on PROVOZOVNY_CIS_Strediska.ID = DOPRAVA_NakladoveListy.SystemBranchID "
                ' StrWhere starts as the bare base query. Each later step either appends a WHERE
                ' to it or nests the whole text as a derived table.
                Dim StrWhere As String = StrSQL
                ' With explicit IDs, ShowCrates and both condition strings are ignored. For
                ' example, IDs {3, 7} give "WHERE DOPRAVA_NakladoveListy.ID IN (3,7)".
                If PackingLabelIDs.Count > 0 Then
                    StrWhere = StrWhere & "
  WHERE DOPRAVA_NakladoveListy.ID IN (" & String.Join(",", PackingLabelIDs) & ") "
                Else
                    ' A label matches if its own ManifestID is listed or if any of its items
                    ' carries a listed ManifestID. Duplicates produced by UNION ALL do no harm
                    ' inside IN.
                    If ManifestIDs.Count > 0 Then
                        StrWhere = StrWhere & "
  WHERE DOPRAVA_NakladoveListy.ID IN (    SELECT ID FROM DOPRAVA_NakladoveListy with (nolock) WHERE ManifestID IN (" & String.Join(",", ManifestIDs) & ") 
                                          UNION ALL 
                                          SELECT PackingLabelID FROM DOPRAVA_NakladoveListy_Items with (nolock) where ManifestID IN (" & String.Join(",", ManifestIDs) & ") 
										)"
                    Else
                        ' Both condition strings are inserted verbatim as SQL and must refer to
                        ' the base query's aliases. A Nothing string throws here, which the Catch
                        ' turns into the -1 query.
                        If DateTimeConditions.Length > 0 Or TextConditions.Length > 0 Then
                            If DateTimeConditions.Length > 0 Then
                                ' With ShowCrates, crate labels are added regardless of the date
                                ' condition (OR). Otherwise the date condition must hold and
                                ' crates are removed. When only TextConditions is given, no crate
                                ' rule is applied.
                                If ShowCrates Then
                                    StrWhere = "SELECT * FROM (" & StrSQL & ") DTBL WHERE " & DateTimeConditions & " OR ID IN (SELECT ID FROM DOPRAVA_NakladoveListy with (nolock) WHERE PackingLabelType = " & PackingLabelType.Crate & ")"
                                Else
                                    StrWhere = "SELECT * FROM (" & StrSQL & ") DTBL WHERE " & DateTimeConditions & " AND ID NOT IN (SELECT ID FROM DOPRAVA_NakladoveListy with (nolock) WHERE PackingLabelType = " & PackingLabelType.Crate & ")"
                                End If
                            End If
                            ' If no date condition was given, StrWhere is still the bare base
                            ' query, so the text condition filters it directly.
                            If TextConditions.Length > 0 Then
                                StrWhere = "SELECT * FROM (" & StrWhere & ") DTBL2 WHERE " & TextConditions & ""
                            End If
                        Else
                            ' With no IDs and no conditions, the "0 = 1" filter yields an empty
                            ' set instead of every packing label.
                            StrWhere = "SELECT * FROM (" & StrWhere & ") DTBL2 WHERE 0 = 1 "
                        End If
                    End If
                End If
                ' This runs for every branch, including explicit IDs, so a requested archived
                ' label is dropped unless ShowArchived is True.
                If ShowArchived = False Then
                    StrWhere = "SELECT * FROM (" & StrWhere & ") DTBL2 WHERE IsArchived = 0 "
                End If
                ' A value of 0 or below means no warehouse filter.
                If WarehouseID > 0 Then
                    StrWhere = "SELECT * FROM (" & StrWhere & ") DTBL2x WHERE WarehouseID = " & WarehouseID & " "
                End If
                ' A customer matches its own ID plus every row in
                ' std_AdresniKarta_Zaklad_Provozovny whose ID_Centraly equals it, on either
                ' ID_Prijemce or ID_Partner. For example, CustomerID 5 with rows 12 and 13 under
                ' it matches 5, 12 and 13. Inter-branch labels are always excluded by this filter.
                If CustomerID > 0 Then
                    StrWhere = "SELECT * from (" & StrWhere & ") DTBL3 
WHERE (ID_Prijemce IN (SELECT " & CustomerID & " UNION SELECT ID FROM std_AdresniKarta_Zaklad_Provozovny with (nolock) where ID_Centraly= " & CustomerID & ")  
		OR ID_Partner IN (SELECT " & CustomerID & " UNION SELECT ID FROM std_AdresniKarta_Zaklad_Provozovny with (nolock) where ID_Centraly= " & CustomerID & ")) 
 AND IsInterBranch = 0 "
                End If
                ' Projecting only ID lets the text serve as an IN subquery as well as a list
                ' source.
                str = "SELECT ID FROM (" & StrWhere & ") DTBL4 "
            Catch ex As Exception
                ' Any failure while building the text, such as a Nothing list whose Count is read,
                ' yields a query returning a single -1 row instead of an exception.
                str = "SELECT -1 ID"
            End Try

            Return str
        End Function

        ''' <summary>
        ''' Runs the text from GetIDsString and reads the result through ExecuteList, so the -1 row
        ''' from a build failure reaches the caller as an ID.
        ''' </summary>
        Public Shared Function GetIDs(WarehouseID As Integer, CustomerID As Integer, PackingLabelIDs As List(Of Integer), ManifestIDs As List(Of Integer), ShowCrates As Boolean, ShowArchived As Boolean, TextConditions As String, DateTimeConditions As String) As List(Of Integer)
            Using cmd As New SQLCommand
                cmd.CommandText = GetIDsString(WarehouseID, CustomerID, PackingLabelIDs, ManifestIDs, ShowCrates, ShowArchived, TextConditions, DateTimeConditions)
                Return cmd.ExecuteList()
            End Using
        End Function

        ''' <summary>
        ''' Looks up a packing label linked to the given document, through ID_DodaciList for
        ''' delivery notes or ID_Doklad for documents. It returns -1 for any other type and after a
        ''' logged exception.
        ''' </summary>
        Public Shared Function ExistujeNakladovyList(IDDoklad As Integer, DocumentTypeToCheck As DocumentTypeToCheck) As Integer
            Using cmd As New SQLCommand
                Try
                    Select Case DocumentTypeToCheck
                        Case Ixleza.ERP.Transportation.PackingLabels.DocumentTypeToCheck.DeliveryNote
                            cmd.CommandText = "SELECT ID from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID_DodaciList=" & IDDoklad
                        Case Ixleza.ERP.Transportation.PackingLabels.DocumentTypeToCheck.Document
                            cmd.CommandText = "SELECT ID from DOPRAVA_NakladoveListy WITH (NOLOCK) WHERE ID_Doklad=" & IDDoklad
                        Case Else
                            Return -1
                    End Select
                    ' The -1 passed here matches the -1 this method returns for unsupported types
                    ' and errors.
                    Return cmd.ScalarInt32(-1)
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                    Return -1
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Writes weight and three dimensions to one packing label. It returns a Boolean boxed as
        ''' Object: True once the update has executed, False after a logged exception.
        ''' </summary>
        Public Shared Function UpdateParams(ID As Integer, Weight As Double, Length As Double, Width As Double, Height As Double) As Object
            Try
                Using cmd As New SQLCommand
                    cmd.CommandText = "UPDATE DOPRAVA_NakladoveListy SET "
                    ' Double.ToString follows the current culture, so the quoted text uses that
                    ' culture's decimal separator; for example, 2.5 may be written as 2,5.
                    cmd.CommandText &= "Hmotnost_Zasilky='" & Weight.ToString & "',"
                    ' Length maps to Rozmer_X, Width to Rozmer_Y and Height to Rozmer_Z; keep this
                    ' order when adding callers.
                    cmd.CommandText &= "Rozmer_X='" & Length.ToString & "',"
                    cmd.CommandText &= "Rozmer_Y='" & Width.ToString & "',"
                    cmd.CommandText &= "Rozmer_Z='" & Height.ToString & "' "
                    cmd.CommandText &= "WHERE ID=" & ID
                    cmd.ExecuteNonQuery()
                    ' Returning inside Using still disposes the command before the value reaches
                    ' the caller.
                    Return True
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function

    End Class

End Namespace
