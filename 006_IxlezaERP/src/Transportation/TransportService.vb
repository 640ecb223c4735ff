' Reads and writes the settings of transport services kept in DOPRAVA_CIS_SkupinyDoprav and its
' link tables. Most shared members run one query keyed by a service ID, log any exception and
' return a fallback value instead of throwing. TransportConfigurations is the main path: it joins
' each service row with its supported and default payments, builds one Transport per ID, resolves
' the default pickup branch through PickupPlaceInfoFromType, and filters payments by customer
' type. PickupPlaceName and PickupPlaceInfoFromType pick a carrier's branch table from the pickup
' type. TransportList fills its Transport entries in bulk through a temporary ID table when it is
' processed.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Errors

Namespace Transportation

''' <summary>
''' An instance holds only an ID, a name and two ID-keyed collections. None of the shared members
''' read or change instance state, so they can be called without creating an object.
''' </summary>
Public Class TransportService

    Public Property ID As Int32 = -1
    Public Property Name As String = ""
    ''' <summary>
    ''' Both collections start empty. A TransportList built from an empty ID list adds no entries
    ''' and gets a default Params.
    ''' </summary>
    Public Property Transports As TransportList = New TransportList(New List(Of Integer))
    Public Property ParentGroups As ParentGroupList = New ParentGroupList(New List(Of Integer))

    ''' <summary>
    ''' The constructor sets only ID, so this returns an empty string until a caller assigns Name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Name
    End Function

#Region "Constructors"

    ''' <summary>
    ''' Only the ID is stored. Nothing is loaded from the database, and Transports and ParentGroups
    ''' keep their empty defaults.
    ''' </summary>
    Public Sub New(ByVal ID As Int32)
        Me.ID = ID
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Shared lookup that shares its name with the instance Name property and is told apart by its
    ''' ID parameter. An ID below 1 returns the translated placeholder without a query. Otherwise
    ''' NazevDopravy is read and trimmed. An exception returns "[ERR]" after logging, so callers can
    ''' see a failure that an empty name would hide.
    ''' </summary>
    Public Shared ReadOnly Property Name(ByVal ID As Int32) As String
        Get
            Try
                If ID < 1 Then Return Culture.Translation.Translator.TranslateObject("(není nastaveno)")
                Using DBAction As New SQLClient.SQLCommand("SELECT NazevDopravy FROM DOPRAVA_CIS_SkupinyDoprav with (nolock) where ID=" & ID)
                    Return DBAction.ScalarString.Trim
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return "[ERR]"
            Finally

            End Try
        End Get
    End Property

    ''' <summary>
    ''' Vrací seznam platebních metod nastavených pro danou dopravu
    ''' </summary>
    Public Shared Property SupportedPayments(ByVal IDTransport As Int32) As List(Of Payments.PaymentMethods)
        Get
            ' Collects distinct PaymentMethods values for one service, combining its explicit rows
            ' with its cash and wire-transfer defaults.
            Dim retVal As New List(Of Payments.PaymentMethods)
            Try
                Using DBAction As New SQLClient.SQLCommand
                    ' The UNION adds the default cash and wire-transfer payments to the explicit
                    ' list. An unset default comes back as -1 and is left out below. For example,
                    ' supported {2,5}, cash default 2 and no wire default give 2 and 5.
                    DBAction.CommandText = "SELECT     IDPayment FROM DOPRAVA_CIS_SkupinyDoprav_PaymentsSupported with (nolock) WHERE IDTransport=" & IDTransport &
                                           " UNION      SELECT     isnull(IDDefaultPaymentCash,-1) FROM DOPRAVA_CIS_SkupinyDoprav with (nolock) WHERE ID = " & IDTransport &
                                           " UNION      SELECT     isnull(IDDefaultPaymentWireTransfer,-1) FROM DOPRAVA_CIS_SkupinyDoprav with (nolock) WHERE ID = " & IDTransport

                    ' In a UNION the result column takes its name from the first SELECT, so
                    ' "IDPayment" reads the values from all three parts.
                    Dim platby As List(Of Integer) = DBAction.ExecuteList("IDPayment")
                    For Each platba As Integer In platby
                        ' UNION already removes exact repeats. Contains guards the list anyway,
                        ' and the -1 check drops the placeholder for an unset default.
                        If platba <> -1 AndAlso Not retVal.Contains(CType(platba, Payments.PaymentMethods)) Then
                            retVal.Add(CType(platba, Payments.PaymentMethods))
                        End If
                    Next
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
            ' If the query fails partway, the payments gathered before the exception are still
            ' returned. This may be an empty list.
            Return retVal
        End Get
        Set(ByVal value As List(Of Payments.PaymentMethods))
            Try
                ' The setter replaces the whole stored set for IDTransport: every existing row is
                ' deleted, then one row is inserted per element of value.
                Using DBAction As New SQLClient.SQLCommand("DELETE DOPRAVA_CIS_SkupinyDoprav_PaymentsSupported WHERE IDTransport=" & IDTransport)
                    Dim EffectedRows = DBAction.ExecuteList("IDPayment")
                    For Each Payment As Ixleza.ERP.Payments.PaymentMethods In value
                        ' Each INSERT is appended to the command text that begins with the DELETE,
                        ' so the final batch deletes first and then inserts in list order. An
                        ' empty value leaves only the DELETE, which clears every supported payment
                        ' for the service.
                        DBAction.CommandText &= vbCrLf & " INSERT INTO DOPRAVA_CIS_SkupinyDoprav_PaymentsSupported (IDTransport, IDPayment) SELECT " & IDTransport & ", " & Payment & " "
                    Next
                    DBAction.ExecuteNonQuery(3)
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Builds a display label "(code) name" from the branch table that matches the pickup type. The
    ''' code part is the upper-cased country for Zasilkovna, BranchID for PPL and DPD, ZIPCode for
    ''' Balikovna and Number for PersonalPick. For example, a Zasilkovna row with Country "cz" and
    ''' Name "Main" gives "(CZ) Main".
    ''' </summary>
    Public Shared Function PickupPlaceName(PickupType As Entities.TransportMethodItem.Types, PickupPlaceID As Integer) As String
        Try
            Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand()
                Select Case PickupType
                    Case Entities.TransportMethodItem.Types.Zasilkovna
                        cmd.CommandText = "SELECT '(' + UPPER(Country) + ') ' + Name as PickupName from DOPRAVA_CIS_Zasilkovna_Branches with (nolock) where ID = " & PickupPlaceID & " "
                    Case Entities.TransportMethodItem.Types.PPL
                        ' CONCAT(BranchID,'') always yields text, whatever the column type of
                        ' BranchID, so + joins strings here.
                        cmd.CommandText = "SELECT '(' + CONCAT(BranchID,'') + ') ' + Name as PickupName from DOPRAVA_CIS_PPL_Branches with (nolock) where ID = " & PickupPlaceID & "  "
                    Case Entities.TransportMethodItem.Types.DPD
                        cmd.CommandText = "SELECT '(' + BranchID + ') ' + Name as PickupName from DOPRAVA_CIS_DPD_Branches with (nolock) where ID = " & PickupPlaceID & " "
                    Case Entities.TransportMethodItem.Types.Balikovna
                        cmd.CommandText = "SELECT '(' + ZIPCode + ') ' + Name as PickupName from DOPRAVA_CIS_Balikovna_Branches with (nolock) where ID = " & PickupPlaceID & " "
                    Case Entities.TransportMethodItem.Types.PersonalPick
                        cmd.CommandText = "SELECT '(' + Number + ') ' + Nazev as PickupName FROM PROVOZOVNY_CIS_Strediska with (nolock) WHERE ID = " & PickupPlaceID & " "
                    Case Else
                        ' Types without a branch table get an empty command, which the length
                        ' check below turns into an empty result without running a query.
                        cmd.CommandText = ""
                End Select
                If cmd.CommandText.Length > 0 Then
                    Return cmd.ScalarString.Trim
                Else
                    Return ""
                End If
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            ' Both an unknown type and a failed query return an empty string, so callers cannot
            ' tell them apart.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Uses two lookups: PickupType reads the service's stored type, with unset or non-positive
    ''' values mapping to Standard, and the branch is then resolved for that type. Standard has no
    ''' case below, so such services get an all-empty record.
    ''' </summary>
    Public Shared Function PickupPlaceInfo(IDDopravaSkupina As Integer, PickupPlaceID As Integer) As PickupPlaceInfoClass
        Return PickupPlaceInfoFromType(PickupType(IDDopravaSkupina), PickupPlaceID)
    End Function

    ''' <summary>
    ''' Maps a carrier's branch row onto the common PickupPlaceInfoClass fields. A type with no
    ''' case, or an ID that matches no row, returns a new instance whose fields are all "". Only the
    ''' BalikNaPostu, Balikovna, PPL and Zasilkovna queries skip archived rows.
    ''' </summary>
    Public Shared Function PickupPlaceInfoFromType(PickupType As Entities.TransportMethodItem.Types, PickupPlaceID As Integer) As PickupPlaceInfoClass
        Try
            Dim retVal As New PickupPlaceInfoClass
            Select Case PickupType
                Case Entities.TransportMethodItem.Types.DPD
                    Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand()
                        cmd.CommandText = "SELECT * FROM DOPRAVA_CIS_DPD_Branches with (nolock) WHERE ID=" & PickupPlaceID
                        If cmd.Read Then
                            retVal.ID = cmd.ReadString("BranchID").ToString.Trim
                            retVal.Name = cmd.ReadString("Name").ToString.Trim
                            retVal.Address = cmd.ReadString("Street").ToString.Trim & " " & cmd.Reader("StreetNo").ToString.Trim
                            retVal.City = cmd.ReadString("City").ToString.Trim
                            retVal.ZIPCode = cmd.ReadString("ZIPCode").ToString.Trim
                            ' The country is the first two characters of the branch ID when the ID
                            ' is longer than two. For example, "CZ12345" gives "CZ", while an ID
                            ' of two or fewer characters gives "".
                            retVal.CountryCode = If(retVal.ID.Length > 2, retVal.ID.Substring(0, 2), "")
                        End If
                    End Using
                Case Entities.TransportMethodItem.Types.InPost
                    Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand()
                        cmd.CommandText = "SELECT * FROM DOPRAVA_CIS_InPost_Branches with (nolock) WHERE ID=" & PickupPlaceID
                        If cmd.Read Then
                            retVal.ID = cmd.ReadString("BranchCode").ToString.Trim
                            retVal.Name = cmd.ReadString("LocationDesc1").ToString.Trim
                            retVal.Address = cmd.ReadString("Street").ToString.Trim & " " & cmd.Reader("StreetNo").ToString.Trim
                            retVal.City = cmd.ReadString("City").ToString.Trim
                            retVal.ZIPCode = cmd.ReadString("ZIPCode").ToString.Trim
                            ' InPost rows carry no country column here, so the code is fixed.
                            retVal.CountryCode = "PL"
                        End If
                    End Using
                Case Entities.TransportMethodItem.Types.BalikNaPostu
                    Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand()
                        cmd.CommandText = "SELECT * from DOPRAVA_CIS_CeskaPosta_Branches with (nolock) where Archived = 0 AND ID = " & PickupPlaceID
                        If cmd.Read Then
                            ' For this carrier the ZIP code is used as the branch ID, and the same
                            ' value also fills ZIPCode.
                            retVal.ID = cmd.ReadString("ZIPCode").ToString.Trim
                            retVal.Name = cmd.ReadString("Postname").ToString.Trim
                            ' Joins Street and StreetNo with a space, then appends StreetOrientNo
                            ' when present, preceded by "/" only if StreetNo is non-empty. For
                            ' example, "Main", "12", "3" gives "Main 12/3", and "Main", "", "3"
                            ' gives "Main 3".
                            retVal.Address = cmd.ReadString("Street").ToString.Trim & " " & cmd.ReadString("StreetNo").ToString.Trim & If(cmd.ReadString("StreetOrientNo", "").Length > 0, If(cmd.ReadString("StreetNo").Length > 0, "/", "") & cmd.ReadString("StreetOrientNo", ""), "")
                            ' City is filled from the CityPart column for this carrier.
                            retVal.City = cmd.ReadString("CityPart").ToString.Trim
                            retVal.ZIPCode = cmd.ReadString("ZIPCode").ToString.Trim
                            retVal.CountryCode = "CZ"
                        End If
                    End Using
                Case Entities.TransportMethodItem.Types.Balikovna
                    Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand()
                        cmd.CommandText = "SELECT * from DOPRAVA_CIS_Balikovna_Branches with (nolock) where Archived = 0 AND ID = " & PickupPlaceID
                        If cmd.Read Then
                            retVal.ID = cmd.ReadString("ZIPCode").ToString.Trim
                            retVal.Name = cmd.ReadString("Name").ToString.Trim
                            retVal.Address = cmd.ReadString("Street").ToString.Trim
                            retVal.City = cmd.ReadString("City").ToString.Trim
                            retVal.ZIPCode = cmd.ReadString("ZIPCode").ToString.Trim
                            retVal.CountryCode = "CZ"
                        End If
                    End Using
                Case Entities.TransportMethodItem.Types.PersonalPick
                    ' Personal pickup reads the company's own branch through the Company.Branch
                    ' helpers instead of a carrier table. The numeric PickupPlaceID is stored as
                    ' its text in ID.
                    retVal.Name = ERP.Company.Branch.Nazev(PickupPlaceID, True)
                    retVal.ID = PickupPlaceID
                    retVal.City = ERP.Company.Branch.Address(PickupPlaceID).AdrMesto
                    retVal.Address = ERP.Company.Branch.Address(PickupPlaceID).AdrUlice
                    retVal.ZIPCode = ERP.Company.Branch.Address(PickupPlaceID).AdrPSC
                    retVal.CountryCode = ERP.Company.Branch.Address(PickupPlaceID).AdrStatZkratka
                Case Entities.TransportMethodItem.Types.PPL
                    Using DBAction As New SQLClient.SQLCommand()
                        DBAction.CommandText = "SELECT * FROM DOPRAVA_CIS_PPL_Branches with (nolock) where Archived = 0 AND ID = " & PickupPlaceID
                        If DBAction.Read Then
                            retVal.ID = DBAction.ReadString("BranchID").ToString.Trim
                            retVal.Name = DBAction.ReadString("Name").ToString.Trim
                            retVal.Address = DBAction.ReadString("Street").ToString.Trim
                            retVal.City = DBAction.ReadString("City").ToString.Trim
                            retVal.ZIPCode = DBAction.ReadString("ZIPCode").ToString.Trim
                            retVal.CountryCode = "CZ"
                        End If
                    End Using
                Case Entities.TransportMethodItem.Types.Zasilkovna
                    Using cmd As New Ixleza.ElvaLia.SQLClient.SQLCommand()
                        cmd.CommandText = "SELECT * FROM DOPRAVA_CIS_Zasilkovna_Branches with (nolock) WHERE Archived = 0 AND ID = " & PickupPlaceID
                        If cmd.Read Then
                            ' Zasilkovna uses the row's own ID as the branch ID, has no ZIP code,
                            ' and upper-cases the country so it matches the other carriers' codes.
                            retVal.ID = cmd.ReadString("ID").ToString.Trim
                            retVal.Name = cmd.ReadString("Name").ToString.Trim
                            retVal.Address = cmd.ReadString("Street").ToString.Trim
                            retVal.City = cmd.ReadString("City").ToString.Trim
                            retVal.ZIPCode = ""
                            retVal.CountryCode = cmd.ReadString("Country").ToString.ToUpper.Trim
                        End If
                    End Using
            End Select
            ' Never returns Nothing: the same instance is returned whether or not a row was found.
            Return retVal
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            ' A failure also yields an empty record, so callers can read every field without a
            ' null check.
            Return New PickupPlaceInfoClass
        End Try
    End Function

    ''' <summary>
    ''' Carrier-neutral description of one pickup branch. Every field defaults to "", so an
    ''' unmatched lookup gives all-empty strings rather than nulls.
    ''' </summary>
    Public Class PickupPlaceInfoClass
        Public Property ID As String = ""
        Public Property Name As String = ""
        Public Property Address As String = ""
        Public Property City As String = ""
        Public Property ZIPCode As String = ""
        Public Property CountryCode As String = ""
    End Class

    ''' <summary>
    ''' Reads one flag column of the service row through ScalarBoolean. An exception is logged and
    ''' reported as False, the same value as a cleared flag.
    ''' </summary>
    Public Shared ReadOnly Property PackingListGenerate(IDDoprava As Integer) As Boolean
        Get
            Using DBAction As New SQLClient.SQLCommand
                Try
                    DBAction.CommandText = "SELECT PackingListGenerate from DOPRAVA_CIS_SkupinyDoprav with (nolock) where ID=" & IDDoprava
                    Return DBAction.ScalarBoolean
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as PackingListGenerate, reading the PackingListPrint flag. A failure returns
    ''' False.
    ''' </summary>
    Public Shared ReadOnly Property PackingListPrint(IDDoprava As Integer) As Boolean
        Get
            Using DBAction As New SQLClient.SQLCommand
                Try
                    DBAction.CommandText = "SELECT PackingListPrint from DOPRAVA_CIS_SkupinyDoprav with (nolock) where ID=" & IDDoprava
                    Return DBAction.ScalarBoolean
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Get
    End Property

    ''' <summary>
    ''' Reads PackageTypeRequired for the service. An exception yields False, so a failed read is
    ''' treated as "not required".
    ''' </summary>
    Public Shared ReadOnly Property PackageTypeRequired(IDDoprava As Integer) As Boolean
        Get
            Using DBAction As New SQLClient.SQLCommand
                Try
                    DBAction.CommandText = "SELECT PackageTypeRequired from DOPRAVA_CIS_SkupinyDoprav with (nolock) where ID=" & IDDoprava
                    Return DBAction.ScalarBoolean
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Get
    End Property

    ''' <summary>
    ''' Reads LabelPrinterSend. A failure returns False, the same as a cleared flag.
    ''' </summary>
    Public Shared ReadOnly Property LabelPrinterSend(IDDoprava As Integer) As Boolean
        Get
            Using DBAction As New SQLClient.SQLCommand
                Try
                    DBAction.CommandText = "SELECT LabelPrinterSend from DOPRAVA_CIS_SkupinyDoprav with (nolock) where ID=" & IDDoprava
                    Return DBAction.ScalarBoolean
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Get
    End Property

    ''' <summary>
    ''' Reads BaseLinkerSend from the service row. An exception is logged and yields False.
    ''' </summary>
    Public Shared ReadOnly Property BaseLinkerSend(IDDoprava As Integer) As Boolean
        Get
            Using DBAction As New SQLClient.SQLCommand
                Try
                    DBAction.CommandText = "SELECT BaseLinkerSend from DOPRAVA_CIS_SkupinyDoprav with (nolock) where ID=" & IDDoprava
                    Return DBAction.ScalarBoolean
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Get
    End Property

    ''' <summary>
    ''' Reads BaseLinkerPrintLabel. Errors fall back to False, as in the other flag properties.
    ''' </summary>
    Public Shared ReadOnly Property BaseLinkerPrintLabel(IDDoprava As Integer) As Boolean
        Get
            Using DBAction As New SQLClient.SQLCommand
                Try
                    DBAction.CommandText = "SELECT BaseLinkerPrintLabel from DOPRAVA_CIS_SkupinyDoprav with (nolock) where ID=" & IDDoprava
                    Return DBAction.ScalarBoolean
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Get
    End Property

    ''' <summary>
    ''' Returns WeightLimit as a Double. An exception returns 0.0, which callers cannot tell apart
    ''' from a stored limit of zero.
    ''' </summary>
    Public Shared ReadOnly Property DeliveryWeightLimit(ByVal ID As Integer) As Double
        Get
            Using DBAction As New SQLClient.SQLCommand
                Try
                    DBAction.CommandText = "SELECT WeightLimit FROM DOPRAVA_CIS_SkupinyDoprav with (nolock) where ID=" & ID
                    Return DBAction.ScalarDouble
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return 0.0
                End Try
            End Using
        End Get
    End Property

    ''' <summary>
    ''' Returns AvgCosts for the service. An exception gives 0.0, the same value as a zero stored
    ''' cost.
    ''' </summary>
    Public Shared ReadOnly Property DeliveryAvgCost(ByVal ID As Integer) As Double
        Get
            Using DBAction As New SQLClient.SQLCommand
                Try
                    DBAction.CommandText = "SELECT AvgCosts FROM DOPRAVA_CIS_SkupinyDoprav with (nolock) where ID=" & ID
                    Return DBAction.ScalarDouble
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return 0.0
                End Try
            End Using
        End Get
    End Property

    ''' <summary>
    ''' Standard is the fallback at three levels. ISNULL writes Standard's integer into the SQL for
    ''' a null column, ScalarInt32 is given Standard as its default, and any value of 0 or below is
    ''' mapped to Standard. A stored 3 is cast to the enum as is, since CType does not check that
    ''' the value is defined.
    ''' </summary>
    Public Shared ReadOnly Property PickupType(TransportServiceID As Integer) As Entities.TransportMethodItem.Types
        Get
            Using DBAction As New SQLClient.SQLCommand
                Try
                    DBAction.CommandText = "SELECT isnull(PickupTypeID, " & CInt(Entities.TransportMethodItem.Types.Standard) & ") FROM DOPRAVA_CIS_SkupinyDoprav with (nolock) where ID=" & TransportServiceID
                    Dim PickupTypeID As Integer = DBAction.ScalarInt32(Entities.TransportMethodItem.Types.Standard)
                    Return CType(If(PickupTypeID <= 0, Entities.TransportMethodItem.Types.Standard, PickupTypeID), Entities.TransportMethodItem.Types)
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return Entities.TransportMethodItem.Types.Standard
                End Try
            End Using
        End Get
    End Property

    ''' <summary>
    ''' Null columns come back as -1, -1 and an empty printer name. Enabled is cast to
    ''' Boolean3State, so -1 becomes whatever that enum defines for -1. ParentSettings is passed to
    ''' the result in every path, including no row and an exception.
    ''' </summary>
    Public Shared Function GetFirstPackingLabelInfo(ID As Integer, ParentSettings As PackingLabels.FirstPackingLabelInfo) As PackingLabels.FirstPackingLabelInfo
        Using DBAction As New SQLClient.SQLCommand
            Try
                DBAction.CommandText = "
	SELECT		isnull(EnablePrintFirstPackingLabel, -1)			Enabled, 
				isnull(FirstPackingLabelPrintReport, -1)			PrintReportID, 
				isnull(FirstPackingLabelVirtualPrinter, '')			VirtualPrinter 
	FROM		DOPRAVA_CIS_SkupinyDoprav		with (nolock) 
	WHERE		ID = " & ID
                If DBAction.Read Then
                    Return New PackingLabels.FirstPackingLabelInfo(CType(DBAction.Reader("Enabled").ToString.ToInt32, PackingLabels.FirstPackingLabelInfo.Boolean3State),
                                                                   DBAction.Reader("PrintReportID").ToString.ToInt32,
                                                                   DBAction.Reader("VirtualPrinter").ToString.Trim,
                                                                   ParentSettings)
                Else
                    Return New PackingLabels.FirstPackingLabelInfo(ParentSettings)
                End If
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New PackingLabels.FirstPackingLabelInfo(ParentSettings)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' The 0 given to ScalarInt32 is its default value, while an exception returns -1. The two
    ''' fallbacks therefore differ.
    ''' </summary>
    Public Shared ReadOnly Property ExtIDDopravy(ByVal ID As Integer) As Integer
        Get
            Using DBAction As New SQLClient.SQLCommand()
                Try
                    DBAction.CommandText = "SELECT ExternalID FROM DOPRAVA_CIS_SkupinyDoprav with (nolock) where ID=" & ID
                    Return DBAction.ScalarInt32(0)
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Using
        End Get
    End Property

    ''' <summary>
    ''' Same defaults as ExtIDDopravy: 0 is passed to ScalarInt32, and an exception returns -1.
    ''' </summary>
    Public Shared ReadOnly Property SortIndex(ByVal ID As Integer) As Integer
        Get
            Using DBAction As New SQLClient.SQLCommand()
                Try
                    DBAction.CommandText = "SELECT SortIndex FROM DOPRAVA_CIS_SkupinyDoprav with (nolock) where ID=" & ID
                    Return DBAction.ScalarInt32(0)
                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                    Return -1
                End Try
            End Using
        End Get
    End Property

    ''' <summary>
    ''' Reads the link table from the service side. An exception is logged and returns an empty
    ''' list, so failure looks like "no groups".
    ''' </summary>
    Public Shared Function GetTransportParentGroupsForTransportService(TransportServiceID As Integer) As List(Of Integer)
        Using DBAction As New SQLClient.SQLCommand()
            Try
                DBAction.CommandText = "SELECT TransportParentGroupID FROM DOPRAVA_TransportServiceInTransportParentGroup with (nolock) WHERE TransportServiceID = " & TransportServiceID
                Return DBAction.ExecuteList("TransportParentGroupID")
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New List(Of Integer)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Reverse direction of GetTransportParentGroupsForTransportService over the same link table.
    ''' An error gives an empty list.
    ''' </summary>
    Public Shared Function GetTransportServicesForTransportParentGroup(TransportParentGroupID As Integer) As List(Of Integer)
        Using DBAction As New SQLClient.SQLCommand()
            Try
                DBAction.CommandText = "SELECT TransportServiceID FROM DOPRAVA_TransportServiceInTransportParentGroup with (nolock) WHERE TransportParentGroupID = " & TransportParentGroupID
                Return DBAction.ExecuteList("TransportServiceID")
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return New List(Of Integer)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Runs the batch lookup for a single ID. When that ID has no row, including when the batch
    ''' lookup swallowed an exception, it returns a Transport with ID -1 and a translated
    ''' placeholder name instead of Nothing.
    ''' </summary>
    Public Shared ReadOnly Property TransportConfiguration(IDTransport As Int32, WireTransferCustomer As Boolean, CustomerPreferredPayment As Payments.PaymentMethods) As Transport
        Get
            Dim IDsTransport As New List(Of Int32)
            IDsTransport.Add(IDTransport)
            Dim Configs As SortedList(Of Int32, Transport) = TransportConfigurations(IDsTransport, WireTransferCustomer, CustomerPreferredPayment)
            If Configs.ContainsKey(IDTransport) Then
                Return Configs.Item(IDTransport)
            Else
                Dim retVal As New Transport(-1)
                retVal.Name = Culture.Translation.Translator.TranslateObject("(nenastaveno)")
                Return retVal
            End If
        End Get
    End Property

    ''' <summary>
    ''' The query returns one row per (service, payment) pair because of the LEFT JOIN to the union
    ''' of explicit and default payments. The loop builds each Transport from the first row of its
    ''' ID and merges payments from every row. The result is keyed and ordered by service ID.
    ''' </summary>
    Public Shared ReadOnly Property TransportConfigurations(IDsTransport As List(Of Integer), WireTransferCustomer As Boolean, CustomerPreferredPayment As Payments.PaymentMethods) As SortedList(Of Integer, Transport)
        Get
            Dim retVal As New SortedList(Of Integer, Transport)
            ' An empty ID list returns at once, so no query with an empty IN list is ever sent.
            If IDsTransport.Count = 0 Then Return retVal
            Try
                Using DBActionTransportConfig As New SQLClient.SQLCommand
                    DBActionTransportConfig.CommandText = " " &
"	SELECT		Dopravy.ID, " &
"				CASE WHEN isnull(Dopravy.HideOnEshop,0) = 0 And isnull(Dopravy.Zakazat,0)=0 Then 1 Else 0 End As ShowOnDefault, " &
"				" & Culture.Translation.SQLTranslator.TSQLDynamic("isnull(Dopravy.NazevDopravy,'')") & " as Nazev, " &
"				" & Culture.Translation.SQLTranslator.TSQLDynamic("isnull(Dopravy.Popis,'')") & " as Popis, " &
"				isnull(Dopravy.Uhrada_Hotove,0) as Uhrada_Hotove, " &
"				isnull(Dopravy.Uhrada_Prevodem,0) as Uhrada_Prevodem, " &
"				Dopravy.IDCountry as IDCountry, " &
"				isnull(Dopravy.IDDefaultPaymentCash,-1) as IDDefaultPaymentCash, " &
"				isnull(Dopravy.IDDefaultPaymentWireTransfer,-1) as IDDefaultPaymentWireTransfer, " &
"				isnull(PickupTypeID, " & CInt(Entities.TransportMethodItem.Types.Standard) & ") as PickupTypeID, " &
"				isnull(ID_DefaultPickupBranch, -1) as DefaultPickupBranchID, " &
"				isnull(LockDefaultPickupBranch, 0) as LockDefaultPickupBranch, " &
"				isnull(Platby.IDPayment,-1) as IDPaymentAllowed " &
"	FROM		DOPRAVA_CIS_SkupinyDoprav Dopravy with (nolock) " &
"	LEFT JOIN	(	SELECT		IDPayment,IDTransport FROM DOPRAVA_CIS_SkupinyDoprav_PaymentsSupported with (nolock)  " &
"					UNION      " &
"					SELECT     isnull(IDDefaultPaymentCash,-1) as IDPayment, ID as IDTransport FROM DOPRAVA_CIS_SkupinyDoprav with (nolock) " &
"					UNION      " &
"					SELECT     isnull(IDDefaultPaymentWireTransfer,-1) as IDPayment, ID as IDTransport FROM DOPRAVA_CIS_SkupinyDoprav with (nolock)  " &
"				) Platby ON Platby.IDTransport=Dopravy.ID " &
"	WHERE		Dopravy.ID in (" & IDsTransport.NxToString & ")"

                    ' Rows of one service may arrive in any order. The loop therefore uses the
                    ' dictionary lookup rather than assuming the rows are grouped.
                    While DBActionTransportConfig.Read
                        Dim Iddopravy As Integer = DBActionTransportConfig.ReadInt32("ID", -1)

                        ' Name, country, description and pickup settings are the same on every row
                        ' of a service, so only its first row sets them.
                        If Not retVal.ContainsKey(Iddopravy) Then
                            Dim transportNew As New Ixleza.ERP.Transportation.Transport(DBActionTransportConfig.ReadInt32("ID", -1))
                            transportNew.Name = DBActionTransportConfig.ReadString("Nazev", "")
                            transportNew.Country = DBActionTransportConfig.ReadEnum(Of Ixleza.ElvaLia.Culture.Countries)("IDCountry", Ixleza.ElvaLia.Culture.Countries._notset)
                            transportNew.Description = DBActionTransportConfig.ReadString("Popis", "")
                            transportNew.PickupType = DBActionTransportConfig.ReadEnum(Of Entities.TransportMethodItem.Types)("PickupTypeID", Entities.TransportMethodItem.Types.Standard)

                            Dim DefaultPickupBranchID As Integer = DBActionTransportConfig.ReadInt32("DefaultPickupBranchID", -1)
                            ' Runs one more branch query for each new service of a carrier type.
                            ' It is given -1 when no default branch is stored.
                            transportNew.DefaultPickupBranchInfo = PickupPlaceInfoFromType(transportNew.PickupType, DefaultPickupBranchID)

                            ' Any positive stored value locks the branch.
                            transportNew.LockDefaultPickupBranch = If(DBActionTransportConfig.ReadInt32("LockDefaultPickupBranch", 0) > 0, True, False)
                            retVal.Add(Iddopravy, transportNew)
                        End If

                        Dim transportItem = retVal.Item(Iddopravy)
                        ' Only an exact 1 enables cash or wire transfer. Other non-zero values
                        ' read as False, unlike the "> 0" test for the lock flag.
                        transportItem.AllowCash = If(DBActionTransportConfig.ReadInt32("Uhrada_Hotove", 0) = 1, True, False)
                        transportItem.AllowWireTransfer = If(DBActionTransportConfig.ReadInt32("Uhrada_Prevodem", 0) = 1, True, False)
                        ' These defaults repeat on every row of the service with the same values.
                        ' Setting them again does not change the result.
                        transportItem.DefaultPaymentCash = DBActionTransportConfig.ReadInt32("IDDefaultPaymentCash", -1)
                        transportItem.DefaultPaymentWireTransfer = DBActionTransportConfig.ReadInt32("IDDefaultPaymentWireTransfer", -1)
                        ' Adds the row's payment once per service and skips the -1 placeholders. A
                        ' customer without wire-transfer status also skips any payment that
                        ' PaymentForWireTransferCustomerOnly flags. For example, rows with 2, 5
                        ' and -1, where 5 is flagged, give SupportedPayments {2} for such a
                        ' customer and {2, 5} for a wire-transfer customer.
                        If Not transportItem.SupportedPayments.Keys.Contains(DBActionTransportConfig.ReadInt32("IDPaymentAllowed", -1)) And Not DBActionTransportConfig.ReadInt32("IDPaymentAllowed", -1) = -1 Then
                            If WireTransferCustomer Then
                                transportItem.SupportedPayments.Add(DBActionTransportConfig.ReadInt32("IDPaymentAllowed", -1), New TransportServicePayment(DBActionTransportConfig.ReadInt32("IDPaymentAllowed", -1)))
                            Else
                                If Not Payments.Payment.PaymentForWireTransferCustomerOnly(DBActionTransportConfig.ReadInt32("IDPaymentAllowed", -1)) Then
                                    transportItem.SupportedPayments.Add(DBActionTransportConfig.ReadInt32("IDPaymentAllowed", -1), New TransportServicePayment(DBActionTransportConfig.ReadInt32("IDPaymentAllowed", -1)))
                                End If
                            End If
                        End If
                        ' Runs again on every row. By the last row of a service SupportedPayments
                        ' is complete, so the final value is the customer's preferred payment when
                        ' it is supported, otherwise the service default for the customer type.
                        ' That default is not checked against SupportedPayments and can be -1.
                        If WireTransferCustomer Then
                            transportItem.CustomerDefaultPayment = transportItem.DefaultPaymentWireTransfer
                        Else
                            transportItem.CustomerDefaultPayment = transportItem.DefaultPaymentCash
                        End If
                        If Not CustomerPreferredPayment = Payments.PaymentMethods._NA And transportItem.SupportedPayments.ContainsKey(CustomerPreferredPayment) Then
                            transportItem.CustomerDefaultPayment = CustomerPreferredPayment
                        End If
                    End While


                End Using

            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
            ' After an exception, the services completed before the failure are still returned.
            Return retVal

        End Get
    End Property

    ''' <summary>
    ''' Looks up the subtransport tied to one (service, payment) row. The inner ISNULL maps a null
    ''' IDSubtransport to -1 and the outer one maps "no matching row" to -1. If two rows match, the
    ''' scalar subquery raises an error in SQL Server, which ends in the -1 catch path.
    ''' </summary>
    Public Shared ReadOnly Property TransportToService(IDTransportService As Int32, Payment As Payments.PaymentMethods) As Integer
        Get
            Try
                Using DBAction As New SQLClient.SQLCommand
                    DBAction.CommandText = "SELECT         isnull((SELECT         isnull(IDSubtransport,-1) FROM           DOPRAVA_CIS_SkupinyDoprav_PaymentsSupported with (nolock) WHERE          IDTransport=" & IDTransportService & " AND                IDPayment=" & Payment & "),-1) "
                    Return DBAction.ExecuteScalar(3)
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return -1
            End Try
        End Get
    End Property


    ''' Vrátí jakou dopravu má přiřadit na externí jednotku pobočky. (v sekci Viset PobočkyDoprav na externích jednotkách pobočkách)
    Public Shared ReadOnly Property TransportToServiceForInterBranchTransports(IDTransportService As Integer) As Integer
        Get
            ' Takes the subtransport of any one payment row of the service. TOP 1 without ORDER BY
            ' returns whichever matching row the server yields first.
            Try
                Using DBAction As New SQLClient.SQLCommand()
                    DBAction.CommandText = "
	SELECT		TOP 1 isnull(IDSubtransport,-1) 
	FROM		DOPRAVA_CIS_SkupinyDoprav_PaymentsSupported with (nolock) 
	WHERE		IDTransport = " & IDTransportService & " "
                    ' The scalar is converted through its text, with -1 passed to ToInt32 as the
                    ' fallback.
                    Return DBAction.ExecuteScalar(3).ToString.ToInt32(-1)
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                Return -1
            End Try
        End Get
    End Property

#End Region

#Region "Class functions"

    ''' <summary>
    ''' Builds a new CustomerTransport on each access and casts the integer country ID to Countries.
    ''' This property runs no query of its own.
    ''' </summary>
    Public Shared ReadOnly Property CustomerTransport(ByVal IDCustomer As Int32, ByVal IDCustomerBranch As Int32, ByVal IDBranch As Int32, ByVal TotalAmount As Double, ByVal IDCountryDestination As Int32) As CustomerTransport
        Get
            Return New CustomerTransport(IDCustomer, IDCustomerBranch, IDBranch, TotalAmount, CType(IDCountryDestination, Ixleza.ElvaLia.Culture.Countries))
        End Get
    End Property

    ''' <summary>
    ''' An ID of 0 or below deletes nothing but still returns True. Otherwise one batch removes the
    ''' service row together with its subtransports, exceptions, supported payments, parent-group
    ''' links and prices. False is returned only when an exception is caught.
    ''' </summary>
    Public Shared Function Delete(ByVal ID As Int32, ByVal ForceDelete As Boolean) As Boolean
        Try
            Using DBAction As New SQLClient.SQLCommand
                If ID > 0 Then
                    DBAction.CommandText &= vbCrLf & "DELETE FROM DOPRAVA_CIS_SkupinyDoprav WHERE ID=" & ID & " "
                    DBAction.CommandText &= vbCrLf & "DELETE FROM DOPRAVA_CIS_SeznamDoprav WHERE SkupinaID=" & ID & " "
                    DBAction.CommandText &= vbCrLf & "DELETE FROM DOPRAVA_CIS_SkupinyDoprav_Vyjimky WHERE IDSkupinaDoprav=" & ID & " "
                    DBAction.CommandText &= vbCrLf & "DELETE FROM DOPRAVA_CIS_SkupinyDoprav_PaymentsSupported WHERE IDTransport=" & ID & " "
                    DBAction.CommandText &= vbCrLf & "DELETE FROM DOPRAVA_TransportServiceInTransportParentGroup WHERE TransportServiceID=" & ID & " "
                    DBAction.CommandText &= vbCrLf & "DELETE FROM DOPRAVA_Prices WHERE TransportID=" & ID & " "
                    DBAction.ExecuteNonQuery(3)
                End If
                Return True
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Maps a subtransport row to its SkupinaID. A result of 0 is reported as -1, matching the -1
    ''' "not found" value this file uses elsewhere. For example, a subtransport whose SkupinaID is 4
    ''' gives 4.
    ''' </summary>
    Public Shared Function TransportServiceBySubtransport(ByVal IDSubtransport As Int32) As Int32
        Try
            Using DBAction As New SQLClient.SQLCommand
                DBAction.CommandText = "SELECT           SkupinaID FROM             DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE            ID=" & IDSubtransport
                Dim ID As Int32 = DBAction.ScalarInt32.ToString.ToInt32
                If ID = 0 Then Return -1
                Return ID
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Returns the service's name as set for one external catalog. A missing row or an error gives
    ''' "".
    ''' </summary>
    Public Shared Function ExtCatalogsTransportName(ByVal IDTransport As Int32, ByVal IDCatalog As Ecommerce.XMLFeed.XmlFeedType) As String
        Try
            Using DBAction As New SQLClient.SQLCommand
                DBAction.CommandText = "SELECT           Nazev FROM             DOPRAVA_CIS_SkupinyDoprav_ExtCatalogs with (nolock) WHERE            IDSkupinaDoprav=" & IDTransport & "					AND ID_Catalog=" & IDCatalog
                Return DBAction.ScalarString("")
            End Using
        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Groups every service-to-parent-group link in one pass. Pairs with a non-positive ID are
    ''' dropped and repeated groups are kept once. For example, rows (3,7), (3,7), (3,9) and (0,5)
    ''' give {3: [7, 9]}.
    ''' </summary>
    Public Shared Function ListOfTransportServicesWithTransportParentGroups() As SortedList(Of Integer, List(Of Integer))
        Try
            Dim retVal As New SortedList(Of Integer, List(Of Integer))
            Using DBAction As New SQLClient.SQLCommand

                Dim Data As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                DBAction.CommandText = "SELECT TransportServiceID, TransportParentGroupID FROM DOPRAVA_TransportServiceInTransportParentGroup with (NOLOCK)"
                Data = DBAction.ExecuteReader()

                Dim TransportServiceID As Int32 = -1
                Dim TransportParentGroupID As Int32 = -1
                While Data.Read = True

                    TransportServiceID = Data("TransportServiceID").ToString.ToInt32(-1)
                    TransportParentGroupID = Data("TransportParentGroupID").ToString.ToInt32(-1)
                    If TransportServiceID > 0 And TransportParentGroupID > 0 Then
                        If Not retVal.ContainsKey(TransportServiceID) Then
                            retVal.Add(TransportServiceID, New List(Of Integer))
                        End If
                        If Not retVal.Item(TransportServiceID).Contains(TransportParentGroupID) Then
                            retVal.Item(TransportServiceID).Add(TransportParentGroupID)
                        End If
                    End If
                End While
            End Using

            Return retVal

        Catch ex As Exception

            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Return New SortedList(Of Integer, List(Of Integer))

        End Try
    End Function

    ''' <summary>
    ''' Builds a list of ID and name pairs of services whose Zakazat is null or 0, ordered by
    ''' NazevDopravy. When requested, a -1 entry comes first. Whitespace-only NullValueText is
    ''' treated as empty and replaced by the translated placeholder. Names are returned untrimmed,
    ''' unlike Name(ID).
    ''' </summary>
    Public Shared Function GetListOfTransportServices(AddNullValue As Boolean, NullValueText As String) As List(Of KeyValuePair(Of Integer, String))
        Try

            Dim retVal As New List(Of KeyValuePair(Of Integer, String))

            If AddNullValue Then
                If NullValueText.Trim.Length > 0 Then
                    retVal.Add(New KeyValuePair(Of Integer, String)(-1, NullValueText))
                Else
                    retVal.Add(New KeyValuePair(Of Integer, String)(-1, Culture.Translation.Translator.TranslateObject("(není nastaveno)")))
                End If
            End If

            Using DBAction As New SQLClient.SQLCommand

                DBAction.CommandText = "SELECT ID, NazevDopravy FROM DOPRAVA_CIS_SkupinyDoprav with (nolock) WHERE isnull(Zakazat,0)=0 ORDER BY NazevDopravy "
                While DBAction.Read
                    retVal.Add(New KeyValuePair(Of Integer, String)(DBAction.Reader("ID").ToString.ToInt32, DBAction.Reader("NazevDopravy").ToString))
                End While
            End Using

            Return retVal

        Catch ex As Exception
            Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)

            ' An error returns an empty list, dropping even the requested -1 entry.
            Return New List(Of KeyValuePair(Of Integer, String))
        End Try
    End Function

#End Region

#Region "TransportList"

    ''' <summary>
    ''' Holds Transport entries keyed by ID on the ParallelList base. The constructors only add a
    ''' Transport per ID. The data is filled when the base class runs ProcessInternal.
    ''' </summary>
    Public Class TransportList
        Inherits Ixleza.ElvaLia.General.ParallelList(Of Integer, Transport)
        Private Property Options As Params
        Public Sub New(IDs As List(Of Integer))
            For Each ID As Integer In IDs
                TryAdd(ID, New Transport(ID))
            Next
            Options = New Params()
        End Sub

        Public Sub New(IDs As List(Of Integer), Params As Params)
            For Each ID As Integer In IDs
                TryAdd(ID, New Transport(ID))
            Next
            Options = Params
        End Sub

        ''' <summary>
        ''' Copies the current keys into a one-column temporary table and LEFT JOINs
        ''' DOPRAVA_CIS_SeznamDoprav to it. Every requested ID therefore yields a row, and an ID
        ''' with no matching record gets null columns. Me(ID) finds each entry because the IDs come
        ''' from the list's own keys.
        ''' </summary>
        Protected Overrides Sub ProcessInternal()
            Try
                Using command = New Ixleza.ElvaLia.SQLClient.SQLCommand()
                    Dim IDsTemp = command.Bulk.Add1ColumnTable("IDs", "ID", MyBase.Keys.ToList())

                    Dim q As New Database.Query
                    q.Append("	SELECT		" & IDsTemp & ".ID, ")
                    q.Append("				DOPRAVA_CIS_SeznamDoprav.NazevDopravy, ")
                    q.Append("				DOPRAVA_CIS_SeznamDoprav.ManifestEmail,	")
                    q.Append("				DOPRAVA_CIS_SeznamDoprav.CommitPackingLabels ")
                    q.Append("	FROM		" & IDsTemp)
                    q.Append("	LEFT JOIN	DOPRAVA_CIS_SeznamDoprav	with (nolock)	ON	DOPRAVA_CIS_SeznamDoprav.ID = " & IDsTemp & ".ID ")
                    q.Append(" ")

                    command.CommandText = q.Text

                    Dim TransportItem As Transport

                    While command.Read
                        TransportItem = Me(command.ReadInt32("ID"))
                        TransportItem.Name = command.ReadString("NazevDopravy")
                        TransportItem.ManifestEmail = command.ReadString("ManifestEmail")
                        TransportItem.CommitPackingLabels = command.ReadBoolean("CommitPackingLabels")
                    End While
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Options for a TransportList. Lang starts as _NA and is then set from the session
        ''' language on construction.
        ''' </summary>
        Public Class Params
            Public Property Lang As Ixleza.ElvaLia.Culture.Languages = Ixleza.ElvaLia.Culture.Languages._NA
            Public Sub New()
                Lang = Session.Info.Language
            End Sub
        End Class
    End Class

#End Region

End Class
End Namespace
