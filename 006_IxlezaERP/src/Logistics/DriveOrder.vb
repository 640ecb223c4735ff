' Carries a drive order as a data contract and writes changes to one DOPRAVA_RoutePlan_DriveOrder
' row. Most members use EmitDefaultValue:=False, so a zero number, a Nothing string or list, or a
' default DateTime is left out of serialized output; Status and VehicleAvoid are always written.
' The constructors set identity, status, device, number and start time, and the vehicle fields are
' filled only through their setters or through deserialization. UpdateDriveOrder is shared and
' works without any instance.
Imports System.Runtime.Serialization
Imports Ixleza.ElvaLia.General.Confirmation

Namespace Logistics
    <DataContract>
    Public Class DriveOrder

        <DataMember(EmitDefaultValue:=False)>
        Public Property ID As Integer
        <DataMember()>
        Public Property Status As ConfirmationState
        <DataMember(EmitDefaultValue:=False)>
        Public Property DeviceID As Integer
        <DataMember(EmitDefaultValue:=False)>
        Public Property Number As String
        <DataMember(EmitDefaultValue:=False)>
        Public Property StartDateTime As DateTime
        <DataMember(EmitDefaultValue:=False)>
        Public Property VehicleID As Integer
        <DataMember(EmitDefaultValue:=False)>
        Public Property VehicleLicensePlate As String
        <DataMember()>
        Public Property VehicleAvoid As String
        <DataMember(EmitDefaultValue:=False)>
        Public Property RoutePoints As List(Of RoutePoint)

        Public Sub New(id As Integer, status As ConfirmationState, deviceID As Integer, number As String, startDateTime As DateTime, routePoints As List(Of RoutePoint))
            Me.ID = id
            Me.Status = status
            Me.DeviceID = deviceID
            Me.Number = number
            Me.StartDateTime = startDateTime
            ' Stores the caller's list reference, so later changes to that list show up in this
            ' order.
            Me.RoutePoints = routePoints
        End Sub
        ''' <summary>
        ''' Leaves RoutePoints as Nothing, so the contract omits it when serializing.
        ''' </summary>
        Public Sub New(id As Integer, status As ConfirmationState, deviceID As Integer, number As String, startDateTime As DateTime)
            Me.ID = id
            Me.Status = status
            Me.DeviceID = deviceID
            Me.Number = number
            Me.StartDateTime = startDateTime
        End Sub
        Public Sub New()
        End Sub
        Public Shared Sub UpdateDriveOrder(ID As Integer _
                                            , Number As String _
                                            , DeviceID As Integer _
                                            , VehicleID As Integer _
                                            , StartDate As DateTime _
                                            , DriveOrderConfirmationID As Integer _
                                            , NumberOfTargets As Integer)
            With New Ixleza.ElvaLia.SQLClient.SQLCommand
                Try
                    ' Only Number is sent as a parameter, with Nothing turned into an empty
                    ' string. The other values are concatenated into the text: StartDate goes
                    ' through ToSQLDate, IDUser comes from the current session and ModificationDT
                    ' from the server clock. An ID that matches no row updates nothing and raises
                    ' no error.
                    .CommandText = " 
	UPDATE		DOPRAVA_RoutePlan_DriveOrder 
	SET			Cislo = @Number, 
				IDZarizeni = " & DeviceID & ", 
				IDVozidlo = " & VehicleID & ", 
				StartDT = " & Ixleza.ElvaLia.SQLClient.Utils.DateTime.ToSQLDate(StartDate) & ", 
				DriveOrderStatus = " & DriveOrderConfirmationID & ", 
				IDUser = " & Session.Info.User.ID & ", 
				ModificationDT = GetDate(), 
				NumberOfTargets = " & NumberOfTargets & " 
	WHERE		ID = " & ID
                    .AddParameter("Number", SqlDbType.NVarChar, If(Number, ""))
                    .ExecuteNonQuery()
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Finally
                    ' A With New block does not dispose its object, so this Finally releases the
                    ' command after both success and a logged failure.
                    .Dispose()
                End Try
            End With
        End Sub
    End Class
End Namespace
