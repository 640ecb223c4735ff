' Two route-planning point types live here: UserPoint only carries an address, country,
' coordinates and a delay, while SpecialPoint reads and writes one row of
' DOPRAVA_RoutePlan_SpecialPoint keyed by ID. An ID of -1 marks a SpecialPoint without a row.
' IsUsedInPlan checks plan items and drive order status, and IsValid fills
' LastValidationErrorText. Save does not call IsValid, so a caller wanting the check runs it
' first.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.Logistics
Imports Ixleza.ElvaLia.General.Confirmation
Imports Ixleza.ERP.Errors

Namespace Logistics.RoutePlanner
Public Class UserPoint
  Public Property ID As Integer = -1
  Public Property Name As String = ""
  Public Property Street As String = ""
  Public Property City As String = ""
  ''' <summary>
  ''' As New is evaluated per instance, so every UserPoint gets its own CountryInfo for
  ''' Countries.CZ.
  ''' </summary>
  Public Property Country As New ElvaLia.Culture.CountryInfo(ElvaLia.Culture.Countries.CZ)
  Public Property Coordinates As Map.Coordinates
  Public Property DelayDuration As Integer = 0
End Class

Public Class SpecialPoint
#Region "Property"
  Public Property ID As Integer = -1
  Public Property PartnerBranchID As Integer = -1 'ID_Kontakt
  Public Property TransportServiceID As Integer = -1 'ID_TransportGroup
  Public Property ValidFrom As Nullable(Of DateTime) = Nothing
  Public Property ValidTo As Nullable(Of DateTime) = Nothing
  Public Property TaskDesc As String = ""
  Public Property Deleted As Boolean = False

  Public Property LastValidationErrorText As String = ""
#End Region

#Region "Shared"
  Public Shared Sub Save(SpecialPoint As SpecialPoint)
    SpecialPoint.Save()
  End Sub
  ''' <summary>
  ''' Always returns a new object, even when no row matches, so callers check for ID -1 to see
  ''' whether anything was found.
  ''' </summary>
  Public Shared Function Load(ID As Integer) As SpecialPoint
    Return New SpecialPoint(ID)
  End Function
#End Region

  Public Sub New()

  End Sub
  ''' <summary>
  ''' If no row matches, the fields keep their defaults and ID stays -1. Errors are logged and then
  ''' passed on to the caller. A null ValidFrom comes back as the server's current time, and a null
  ''' ValidTo comes back as Nothing.
  ''' </summary>
  Public Sub New(ID As Integer)
    Try
      Using SQL As New Ixleza.ElvaLia.SQLClient.SQLCommand
        SQL.CommandText = "
	SELECT		ID_Kontakt, 
				ID_TransportGroup, 
				TaskDesc, 
				isnull(ValidFrom, GETDATE()) ValidFrom, 
				ValidTo, 
				isnull(Deleted, 0) Deleted 
	FROM		DOPRAVA_RoutePlan_SpecialPoint	with (nolock) 
	WHERE		ID = " & ID
        Dim rd As Microsoft.Data.SqlClient.SqlDataReader = SQL.ExecuteReader
        If rd.Read Then
          Me.ID = ID
          PartnerBranchID = (rd("ID_Kontakt").ToString).ToInt32(-1)
          TransportServiceID = (rd("ID_TransportGroup").ToString).ToInt32(-1)
          ' Plain assignment is enough here because the ISNULL in the query never lets ValidFrom
          ' come back as DBNull, which would not convert to a date.
          ValidFrom = rd("ValidFrom")
          ' ValidTo has no ISNULL in the query, so DBNull is tested explicitly and mapped to
          ' Nothing.
          ValidTo = If(IsDBNull(rd("ValidTo")), Nothing, CType(rd("ValidTo"), DateTime?))
          TaskDesc = (rd("TaskDesc").ToString).Trim
          Deleted = (rd("Deleted").ToString).ToBoolean
        End If
        rd.Close()
      End Using
    Catch ex As Exception
      Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
      Throw
    End Try
  End Sub
  ''' <summary>
  ''' A new point takes two statements: AddRow creates the row, then the UPDATE fills it. If the
  ''' UPDATE fails, the row stays with its columns unset. Failures are logged and then passed on to
  ''' the caller.
  ''' </summary>
  Public Sub Save()
    Try
      Using SQL As New Ixleza.ElvaLia.SQLClient.SQLCommand
        ' AddRow's return becomes Me.ID before the UPDATE text is built, so the WHERE clause
        ' targets the fresh row and a second Save only updates it.
        If Me.ID = -1 Then Me.ID = Database.Table.AddRow("DOPRAVA_RoutePlan_SpecialPoint")
        SQL.CommandText = "
  UPDATE      DOPRAVA_RoutePlan_SpecialPoint 
  SET         ID_TransportGroup = " & TransportServiceID & ",
              ID_Kontakt = " & PartnerBranchID & ",
              ValidFrom = " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(ValidFrom, True) & ",
              ValidTo = " & ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(ValidTo, False) & ",
              TaskDesc = " & SQL.AddParameter("@TaskDesc", SqlDbType.NVarChar, TaskDesc) & ", 
              Deleted = " & If(Me.Deleted = True, 1, 0) & " 
  WHERE       ID = " & Me.ID


        SQL.ExecuteNonQuery()
      End Using
    Catch ex As Exception
      Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
      Throw
    End Try
  End Sub

  ''' <summary>
  ''' True only when a plan item refers to this point and the newest linked drive order's status is
  ''' not Rejected: a Rejected latest order gives False, any other status True. Errors are logged
  ''' and reported as False.
  ''' </summary>
  Public ReadOnly Property IsUsedInPlan As Boolean
    Get
      Try
        Dim IsUsed As Boolean = False
        Using SQL As New Ixleza.ElvaLia.SQLClient.SQLCommand

          SQL.CommandText = " SELECT count(*) FROM DOPRAVA_RoutePlan_Item "
          SQL.CommandText &= " WHERE DOPRAVA_RoutePlan_Item.DocID=" & Me.ID & " AND DOPRAVA_RoutePlan_Item.DocType=" & PlanPointType.SpecialPoint

          If SQL.ScalarInt32 > 0 Then
            '  Nacteme stav zakazky
            Dim DoprSQL As String = ""
            DoprSQL = ""
            DoprSQL &= " Select Top 1 CONFIRM.Status       "
            DoprSQL &= " From DOPRAVA_RoutePlan_Item "
            DoprSQL &= " Left Join DOPRAVA_RoutePlan_Target TARGET ON TARGET.ID=DOPRAVA_RoutePlan_Item.RoutePlanTargetID  "
            DoprSQL &= " Left Join DOPRAVA_RoutePlan RPLAN ON RPLAN.ID=TARGET.RoutePlanID "
            DoprSQL &= " Left Join DOPRAVA_RoutePlan_DriveOrder DORDER ON DORDER.ID=RPLAN.IDDriveOrder "
            DoprSQL &= " Left Join GLOBAL_Confirmation CONFIRM ON CONFIRM.ID=DORDER.DriveOrderStatus "
            DoprSQL &= " WHERE DOPRAVA_RoutePlan_Item.DocID = " & Me.ID & " AND DOPRAVA_RoutePlan_Item.DocType=" & PlanPointType.SpecialPoint & " ORDER BY DORDER.ID DESC "

            ' Counting over the same query first confirms it yields a row, so ExecuteScalar below
            ' only runs when there is a row to read.
            SQL.CommandText = "SELECT count(*) FROM (" & DoprSQL & ") DBL"
            If SQL.ScalarInt32 > 0 Then
              SQL.CommandText = DoprSQL
              Dim ConfState As ConfirmationState = SQL.ExecuteScalar.ToString.ToInt32
              If ConfState <> ConfirmationState.Rejected Then IsUsed = True
            End If
          End If

        End Using

        Return IsUsed
      Catch ex As Exception
        Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        Return False
      End Try
    End Get
  End Property

  ''' <summary>
  ''' Checks run in a fixed order and stop at the first failure, so with PartnerBranchID 0 and an
  ''' empty TaskDesc only the partner message is kept.
  ''' </summary>
  Public ReadOnly Property IsValid As Boolean
    Get
      Try
        Me.LastValidationErrorText = ""

        If PartnerBranchID <= 0 Then
          Me.LastValidationErrorText = "Vyberte kartu partnera!"
          Return False
        End If

        If TransportServiceID <= 0 Then
          Me.LastValidationErrorText = "Vyberte dopravu!"
          Return False
        End If

        ' A Nothing TaskDesc throws here and is caught below, returning False with
        ' LastValidationErrorText still empty from the reset.
        If TaskDesc.Length <= 0 Then
          Me.LastValidationErrorText = "Zadejte úkol pro daný bod!"
          Return False
        End If

        Return True
      Catch ex As Exception
        Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        Return False
      End Try
    End Get
  End Property
End Class
End Namespace
