' Holds carrier (transport method) settings for the ERP. A Transport instance keeps one carrier's
' in-memory configuration, its supported payment methods and the cost-free rules derived from
' them. Its shared properties each read or write one column of the DOPRAVA_CIS_SeznamDoprav table
' for a given carrier ID. Every shared accessor opens its own SQLCommand in a Using block and runs
' one statement. Most of them catch exceptions and return a fallback such as -1, 0, "" or False,
' so no call order is needed and the shared accessors never touch instance properties. Nested
' classes add a holder for BaseLinker settings, a parser that splits a sender number into
' file-name parts, and helpers that build parcel barcodes with a weighted modulo-11 check digit
' and pad fields to fixed widths.
Imports Ixleza.ERP.Entities
Imports Ixleza.ERP.Invoicing
Imports Ixleza.ERP.Payments
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.TypeExtensions

Namespace Transportation

    ''' <summary>
    ''' nová verze transportu s podporou Tyre24 ShipmentServices
    ''' </summary>
    Public Class Transport

        ''' <summary>
        ''' -1 marks an instance not yet tied to a stored carrier. The constructor overwrites it
        ''' with the ID it is given.
        ''' </summary>
        Property ID As Integer = -1

        Property Name As String = ""

        Property Description As String = ""

        ''' <summary>
        ''' This in-memory value sits beside the shared ManifestEmail(ID) overload, which reads the
        ''' table directly. Setting this property does not write to the database, and the database
        ''' is not read back into it.
        ''' </summary>
        Property ManifestEmail As String = ""
        Property CommitPackingLabels As Boolean = False

        Property AllowCash As Boolean = False

        Property AllowWireTransfer As Boolean = False

        ''' <summary>
        ''' Starts as _notset until a caller assigns the carrier's country.
        ''' </summary>
        Property Country As Countries = Countries._notset

        ''' <summary>
        ''' Both default payment methods start as _NA, meaning no default has been chosen for cash
        ''' or for wire transfer.
        ''' </summary>
        Property DefaultPaymentCash As Payments.PaymentMethods = Payments.PaymentMethods._NA
        Property DefaultPaymentWireTransfer As Payments.PaymentMethods = Payments.PaymentMethods._NA

        ''' <summary>
        ''' Keyed by payment method, so each method appears at most once and iteration follows key
        ''' order. CostFree and CostFreeTreshold derive their results from the values in this list,
        ''' so adding or removing entries changes them at once.
        ''' </summary>
        Property SupportedPayments As SortedList(Of Payments.PaymentMethods, TransportServicePayment) = New SortedList(Of Payments.PaymentMethods, TransportServicePayment)

        ''' <summary>
        ''' Starts as _NA, like the other default payment fields, until a caller sets it.
        ''' </summary>
        Property CustomerDefaultPayment As Payments.PaymentMethods = Payments.PaymentMethods._NA


        Property PickupType As TransportMethodItem.Types = TransportMethodItem.Types.Standard

        ''' <summary>
        ''' Nothing means the carrier has no preset pickup branch. LockDefaultPickupBranch is kept
        ''' alongside it as a separate flag.
        ''' </summary>
        Property DefaultPickupBranchInfo As TransportService.PickupPlaceInfoClass = Nothing
        Property LockDefaultPickupBranch As Boolean = False


        ''' <summary>
        ''' True as soon as any supported payment is cost-free, and False for an empty
        ''' SupportedPayments. Example: payments with CostFree False, True and False give True, and
        ''' the loop stops at the second one.
        ''' </summary>
        ReadOnly Property CostFree As Boolean
            Get
                For Each pm As TransportServicePayment In SupportedPayments.Values
                    If pm.CostFree Then Return True
                Next
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Returns the lowest cost-free threshold among the supported payments, with -1 as both the
        ''' "nothing taken yet" marker and the result for an empty list. Example: amounts 1500, 800
        ''' and 2000 give 1500, then 800, and 800 stays. A payment whose amount is -1 is taken
        ''' because -1 is lower than any positive value, and the next payment then replaces it,
        ''' since -1 again looks like "nothing taken yet".
        ''' </summary>
        ReadOnly Property CostFreeTreshold As TransportServicePayment.CostFreeTresholdAmount
            Get
                Dim value As New TransportServicePayment.CostFreeTresholdAmount(-1)
                For Each pm As TransportServicePayment In SupportedPayments.Values
                    If value.Amount = -1 Then
                        value = pm.CostFreeTreshold
                    ElseIf value.Amount > pm.CostFreeTreshold.Amount Then
                        value = pm.CostFreeTreshold
                    End If
                Next
                Return value
            End Get
        End Property

        ''' <summary>
        ''' Only the ID is set here. Every other property keeps its default until the caller fills
        ''' it, typically from the database.
        ''' </summary>
        Public Sub New(ID As Integer)
            Me.ID = ID
        End Sub

        ''' <summary>
        ''' Lets a Transport show as its Name wherever it is turned into text, for example in a list
        ''' or a combo box.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function


        ''' <summary>
        ''' IDs below 1 return the translated "not set" text without a database call. Other IDs read
        ''' NazevDopravy and trim it. There is no Try here, so database errors reach the caller,
        ''' unlike DopravaNazev, which reads the same column.
        ''' </summary>
        Shared ReadOnly Property Name(ID As Integer) As String
            Get
                If ID < 1 Then Return Culture.Translation.Translator.TranslateObject("(není nastaveno)")
                Using mSQL As New SQLCommand("SELECT NazevDopravy FROM DOPRAVA_CIS_SeznamDoprav with (nolock) where ID=" & ID)
                    Return mSQL.ScalarString.Trim
                End Using
            End Get
        End Property

        Shared ReadOnly Property ManifestEmail(ByVal ID As Integer) As String
            Get
                Using comm As New SQLCommand
                    Try
                        comm.CommandText = "
	SELECT		ManifestEmail 
	FROM		DOPRAVA_CIS_SeznamDoprav		with (nolock) 
	WHERE		ID = " & comm.AddParameter("@ID", SqlDbType.Int, ID) & " 
	 "
                        Return comm.ScalarString
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return ""
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Parameterised like ManifestEmail(ID). On error it logs the exception and returns False,
        ''' so a failed read looks the same as a stored False.
        ''' </summary>
        Shared ReadOnly Property CommitPackingLabels(ByVal ID As Integer) As Boolean
            Get
                Using comm As New SQLCommand
                    Try
                        comm.CommandText = "
	SELECT		CommitPackingLabels 
	FROM		DOPRAVA_CIS_SeznamDoprav		with (nolock) 
	WHERE		ID = " & comm.AddParameter("@ID", SqlDbType.Int, ID) & " 
	 "
                        Return comm.ScalarBoolean
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return False
                    End Try
                End Using
            End Get
        End Property


        ''' <summary>
        ''' ScalarInt32 has no default here. On an exception the result is -1, the same "no report"
        ''' value that the other report accessors use.
        ''' </summary>
        Shared ReadOnly Property ManifestReportID(ByVal ID As Integer) As Integer
            Get
                Using comm As New SQLCommand
                    Try
                        comm.CommandText = "
	SELECT		ManifestReportID 
	FROM		DOPRAVA_CIS_SeznamDoprav		with (nolock) 
	WHERE		ID = " & comm.AddParameter("@ID", SqlDbType.Int, ID) & " 
	 "
                        Return comm.ScalarInt32
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return -1
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Reads the flag through a parameter. Errors are logged and give False.
        ''' </summary>
        Shared ReadOnly Property UseOutboundPositions(ByVal ID As Integer) As Boolean
            Get
                Using comm As New SQLCommand
                    Try
                        comm.CommandText = "
	SELECT		UseOutboundPositions 
	FROM		DOPRAVA_CIS_SeznamDoprav		with (nolock) 
	WHERE		ID = " & comm.AddParameter("@ID", SqlDbType.Int, ID) & " 
	 "
                        Return comm.ScalarBoolean
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return False
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' The getter returns -1 on failure or when ScalarInt32 falls back to its default. The
        ''' setter writes the value as is and only logs errors, so a caller cannot tell whether the
        ''' update succeeded. IDReport reads the same Tiskopis_ID column but also maps values below
        ''' 1 to -1.
        ''' </summary>
        Shared Property IDTiskopisNL(ByVal IDDoprava As Integer) As Integer
            Get
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "SELECT Tiskopis_ID FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                        Return mSQL.ScalarInt32(-1)
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return -1
                    End Try
                End Using
            End Get
            Set(ByVal value As Integer)
                ' The ID and value are numbers concatenated straight into the UPDATE, so no
                ' quoting is needed. Errors are logged and otherwise ignored.
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "UPDATE DOPRAVA_CIS_SeznamDoprav SET Tiskopis_ID=" & value & " WHERE ID=" & IDDoprava
                        mSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' ISNULL around the subquery turns both a missing row and a NULL column into -1 inside
        ''' SQL, before ScalarInt32 applies its own -1 default.
        ''' </summary>
        Shared Property IDTiskopisSlozenka(ByVal IDDoprava As Integer) As Integer
            Get
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "SELECT isnull((SELECT Tiskopis_ID_Slozenka FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava & "),-1) "
                        Return mSQL.ScalarInt32(-1)
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return -1
                    End Try
                End Using
            End Get
            Set(ByVal value As Integer)
                ' Writes the postal-order form ID with the same log-and-continue error handling as
                ' the other setters.
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "UPDATE DOPRAVA_CIS_SeznamDoprav SET Tiskopis_ID_Slozenka=" & value & " WHERE ID=" & IDDoprava
                        mSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as IDTiskopisNL, but for the Tiskopis_ID_Stitek column. Failures read as
        ''' -1.
        ''' </summary>
        Shared Property IDTiskopisStitek(ByVal IDDoprava As Integer) As Integer
            Get
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "SELECT Tiskopis_ID_Stitek FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                        Return mSQL.ScalarInt32(-1)
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return -1
                    End Try
                End Using
            End Get
            Set(ByVal value As Integer)
                ' Updates Tiskopis_ID_Stitek and only logs errors.
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "UPDATE DOPRAVA_CIS_SeznamDoprav SET Tiskopis_ID_Stitek=" & value & " WHERE ID=" & IDDoprava
                        mSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Set
        End Property


        ''' <summary>
        ''' Reads Tyre24_ShipperID as an integer with a -1 default and returns it as text, so an
        ''' empty value comes back as "-1". If an exception is thrown, it returns "" without
        ''' logging.
        ''' </summary>
        Shared ReadOnly Property Tyre24TransportID(IDDoprava As Integer) As String
            Get
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "SELECT Tyre24_ShipperID FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                        Tyre24TransportID = mSQL.ScalarInt32(-1)
                    Catch
                        Tyre24TransportID = ""
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' The getter reads Tisknout_Slozenku, and errors give False. The setter stores True as 1
        ''' and False as 0, because the value is spliced into the SQL as a number.
        ''' </summary>
        Shared Property PrintPostalOrder(ByVal IDDoprava As Integer) As Boolean
            Get
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "SELECT Tisknout_Slozenku FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                        Return mSQL.ScalarBoolean()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return False
                    End Try
                End Using
            End Get
            Set(ByVal value As Boolean)
                Using mSQL As New SQLCommand
                    Try
                        ' The If converts the Boolean to 1 or 0 so the concatenated SQL holds a
                        ' numeric literal rather than the text True or False.
                        mSQL.CommandText = "UPDATE DOPRAVA_CIS_SeznamDoprav SET Tisknout_Slozenku=" & (If(value = True, 1, 0)) & " WHERE ID=" & IDDoprava
                        mSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Same get and set pattern as PrintPostalOrder, for the Tisknout_Stitek column.
        ''' </summary>
        Shared Property TisknoutStitek(ByVal IDDoprava As Integer) As Boolean
            Get
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "SELECT Tisknout_Stitek FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                        Return mSQL.ScalarBoolean()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return False
                    End Try
                End Using
            End Get
            Set(ByVal value As Boolean)
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "UPDATE DOPRAVA_CIS_SeznamDoprav SET Tisknout_Stitek=" & (If(value = True, 1, 0)) & " WHERE ID=" & IDDoprava
                        mSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Set
        End Property
        ''' <summary>
        ''' Maps to the NeTisknout_NL column. It is read with ScalarBoolean and written as 1 or 0,
        ''' and errors are logged while the getter returns False.
        ''' </summary>
        Shared Property NeprovadetTiskNL(ByVal IDDoprava As Integer) As Boolean
            Get
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "SELECT NeTisknout_NL FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                        Return mSQL.ScalarBoolean()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return False
                    End Try
                End Using
            End Get
            Set(ByVal value As Boolean)
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "UPDATE DOPRAVA_CIS_SeznamDoprav SET NeTisknout_NL=" & (If(value = True, 1, 0)) & " WHERE ID=" & IDDoprava
                        mSQL.ExecuteNonQuery()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Despite its Get-style name, this reads the UseBarCode flag of the carrier. On error it
        ''' logs and returns False.
        ''' </summary>
        Shared ReadOnly Property GetEANStaticByBarCode(ByVal IDDoprava As Integer) As Boolean
            Get
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "SELECT UseBarCode FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                        Return mSQL.ScalarBoolean()
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return False
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' A missing or NULL CiselnaRadaType becomes 0 twice over, once through ISNULL in SQL and
        ''' once through the ScalarInt32 default, before the integer is cast to the enum. Only an
        ''' exception yields ZakladniRada explicitly.
        ''' </summary>
        Public Shared Function GetCiselnaRadaType(ByVal IDDoprava As Integer) As ElvaLia.Transportation.TypPouzitiCiselneRady
            Using mSQL As New SQLCommand
                Try
                    mSQL.CommandText = "SELECT ISNULL(CiselnaRadaType,0) as CiselnaRadaType FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                    Return CType(mSQL.ScalarInt32(0), ElvaLia.Transportation.TypPouzitiCiselneRady)
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return ElvaLia.Transportation.TypPouzitiCiselneRady.ZakladniRada
                End Try
            End Using
        End Function


        ''' <summary>
        ''' Reads the same Tiskopis_ID column as IDTiskopisNL, but collapses every value below 1,
        ''' including 0, to -1. Example: stored 0 gives -1, and stored 12 gives 12. There is no Try,
        ''' so database errors reach the caller.
        ''' </summary>
        Public Shared ReadOnly Property IDReport(ByVal IDDoprava As Integer) As Integer
            Get
                Using mSQL As New SQLCommand
                    mSQL.CommandText = "SELECT Tiskopis_ID from DOPRAVA_CIS_SeznamDoprav with (nolock) where ID=" & IDDoprava
                    IDReport = mSQL.ScalarInt32(-1)
                    If IDReport < 1 Then IDReport = -1
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Same normalisation as IDReport, applied to Tiskopis_ID_Slozenka. A stored 0 or a
        ''' negative value becomes -1.
        ''' </summary>
        Public Shared ReadOnly Property IDReportPostalOrder(ByVal IDDoprava As Integer) As Integer
            Get
                Using mSQL As New SQLCommand
                    mSQL.CommandText = "SELECT Tiskopis_ID_Slozenka from DOPRAVA_CIS_SeznamDoprav with (nolock) where ID=" & IDDoprava
                    IDReportPostalOrder = mSQL.ScalarInt32(-1)
                    If IDReportPostalOrder < 1 Then IDReportPostalOrder = -1
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Neither accessor catches exceptions, so database errors reach the caller. The setter
        ''' writes 1 or 0.
        ''' </summary>
        Shared Property Rozvoz(ByVal ID As Integer) As Boolean
            Get
                Using comm As New SQLCommand
                    comm.CommandText = "SELECT Rozvoz FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & ID
                    Return comm.ScalarBoolean
                End Using
            End Get
            Set(ByVal Value As Boolean)
                ' Inside this block the name SQLCommand refers to the local instance rather than
                ' the type.
                Using SQLCommand As New SQLCommand
                    SQLCommand.CommandText = "UPDATE DOPRAVA_CIS_SeznamDoprav SET Rozvoz=" & If(Value = True, 1, 0) & "  WHERE ID=" & ID
                    SQLCommand.ExecuteNonQuery()
                End Using
            End Set
        End Property
        ''' <summary>
        ''' The getter falls back to -1 through ScalarInt32. The setter concatenates the integer
        ''' into the UPDATE, and neither accessor handles errors.
        ''' </summary>
        Shared Property RozvozIDRidic(ByVal ID As Integer) As Integer
            Get
                Using comm As New SQLCommand
                    comm.CommandText = "SELECT Rozvoz_IDRidic FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & ID
                    Return comm.ScalarInt32(-1)
                End Using
            End Get
            Set(ByVal Value As Integer)
                Using SQLCommand As New SQLCommand
                    SQLCommand.CommandText = "UPDATE DOPRAVA_CIS_SeznamDoprav SET Rozvoz_IDRidic=" & Value & "  WHERE ID=" & ID
                    SQLCommand.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' A missing value gives 0 through the ScalarInt32 default, while an exception gives -1.
        ''' This lets a caller tell "no group" apart from "could not read".
        ''' </summary>
        Shared ReadOnly Property DopravaSkupina(ID As Integer) As Integer
            Get
                Using sqlComm As New SQLCommand
                    Try
                        sqlComm.CommandText = "SELECT SkupinaID FROM DOPRAVA_CIS_SeznamDoprav with (nolock) where ID=" & ID
                        Return sqlComm.ScalarInt32(0)
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return -1
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Reads the carrier's UseLabelPrinter flag. Errors are logged and give False.
        ''' </summary>
        Shared ReadOnly Property UseLabelPrinter(ID As Integer) As Boolean
            Get
                Using sqlComm As New SQLCommand
                    Try
                        sqlComm.CommandText = "SELECT UseLabelPrinter FROM DOPRAVA_CIS_SeznamDoprav with (nolock) where ID=" & ID
                        Return sqlComm.ScalarBoolean
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return False
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Like the other LabelPrinter_ accessors below, this returns the raw column text and logs
        ''' any error while returning "".
        ''' </summary>
        Shared ReadOnly Property LabelPrinter_ShipperCode(ID As Integer) As String
            Get
                Using sqlComm As New SQLCommand
                    Try
                        sqlComm.CommandText = "SELECT LabelPrinter_ShipperCode FROM DOPRAVA_CIS_SeznamDoprav with (nolock) where ID=" & ID
                        Return sqlComm.ScalarString
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return ""
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Returns the carrier's LabelPrinter_ServiceCode text, or "" after logging an error.
        ''' </summary>
        Shared ReadOnly Property LabelPrinter_ServiceCode(ID As Integer) As String
            Get
                Using sqlComm As New SQLCommand
                    Try
                        sqlComm.CommandText = "SELECT LabelPrinter_ServiceCode FROM DOPRAVA_CIS_SeznamDoprav with (nolock) where ID=" & ID
                        Return sqlComm.ScalarString
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return ""
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Returns LabelPrinter_PaletteManipulationType as stored, or "" on error.
        ''' </summary>
        Shared ReadOnly Property LabelPrinter_PaletteManipulationType(ID As Integer) As String
            Get
                Using sqlComm As New SQLCommand
                    Try
                        sqlComm.CommandText = "SELECT LabelPrinter_PaletteManipulationType FROM DOPRAVA_CIS_SeznamDoprav with (nolock) where ID=" & ID
                        Return sqlComm.ScalarString
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return ""
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Returns LabelPrinter_PalettePickupType as stored, or "" on error.
        ''' </summary>
        Shared ReadOnly Property LabelPrinter_PalettePickupType(ID As Integer) As String
            Get
                Using sqlComm As New SQLCommand
                    Try
                        sqlComm.CommandText = "SELECT LabelPrinter_PalettePickupType FROM DOPRAVA_CIS_SeznamDoprav with (nolock) where ID=" & ID
                        Return sqlComm.ScalarString
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return ""
                    End Try
                End Using
            End Get
        End Property


        ''' <summary>
        ''' Reads the LabelPrinter_wrapCode column and falls back to "" after logging.
        ''' </summary>
        Shared ReadOnly Property LabelPrinter_WrapCode(ID As Integer) As String
            Get
                Using sqlComm As New SQLCommand
                    Try
                        sqlComm.CommandText = "SELECT LabelPrinter_wrapCode FROM DOPRAVA_CIS_SeznamDoprav with (nolock) where ID=" & ID
                        Return sqlComm.ScalarString
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return ""
                    End Try
                End Using
            End Get
        End Property


        ''' <summary>
        ''' Reads and writes the DotazNa_CarovyKod flag without any error handling. The setter
        ''' stores 1 or 0.
        ''' </summary>
        Shared Property DotazNa_CarovyKod(ByVal IDDoprava As Integer) As Boolean
            Get
                Using comm As New SQLCommand
                    comm.CommandText = "SELECT DotazNa_CarovyKod FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                    Return comm.ScalarBoolean
                End Using
            End Get
            Set(value As Boolean)
                Using SQLCommand As New SQLCommand
                    SQLCommand.CommandText = "UPDATE DOPRAVA_CIS_SeznamDoprav SET DotazNa_CarovyKod=" & If(value = True, 1, 0) & "  WHERE ID=" & IDDoprava
                    SQLCommand.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' On success the value is returned directly. On failure the implicit return variable is
        ''' set to "" and the getter falls out of the Using, which returns that "".
        ''' </summary>
        Shared ReadOnly Property PPL_WSLogin(IDDoprava As Integer) As String
            Get
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "SELECT PPL_WSLogin FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                        Return mSQL.ScalarString()
                    Catch ex As Exception
                        PPL_WSLogin = ""
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Uses the property name as the return variable in both branches. The value set last, the
        ''' scalar or "" after an error, is what the getter returns.
        ''' </summary>
        Shared ReadOnly Property PPL_WSPass(IDDoprava As Integer) As String
            Get
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "SELECT PPL_WSPass FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                        PPL_WSPass = mSQL.ScalarString
                    Catch ex As Exception
                        PPL_WSPass = ""
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Get
        End Property
        ''' <summary>
        ''' Reads the ClientNumber column, the same one the ClientNumber property reads, so both
        ''' return the same text.
        ''' </summary>
        Shared ReadOnly Property PPL_ClientNumber(IDDoprava As Integer) As String
            Get
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "SELECT ClientNumber FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                        PPL_ClientNumber = mSQL.ScalarString
                    Catch ex As Exception
                        PPL_ClientNumber = ""
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Returns the RT_Depo_Svoz column through the implicit return variable, or "" after
        ''' logging an error.
        ''' </summary>
        Shared ReadOnly Property Depo_Svoz(IDDoprava As Integer) As String
            Get
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "SELECT RT_Depo_Svoz FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                        Depo_Svoz = mSQL.ScalarString
                    Catch ex As Exception
                        Depo_Svoz = ""
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Returns the Sledovani_Adresa text for the carrier, or "" when the read fails.
        ''' </summary>
        Shared ReadOnly Property SledovaniOnlineAdresa(ByVal IDDoprava As Integer) As String
            Get
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "SELECT Sledovani_Adresa FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                        Return mSQL.ScalarString
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return ""
                    End Try
                End Using
            End Get
        End Property
        ''' <summary>
        ''' Reads the Sledovani flag. Errors are logged and reported as False.
        ''' </summary>
        Shared ReadOnly Property SledovaniOnline(ByVal IDDoprava As Integer) As Boolean
            Get
                Using mSQL As New SQLCommand
                    Try
                        mSQL.CommandText = "SELECT Sledovani FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                        Return mSQL.ScalarBoolean
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return False
                    End Try
                End Using
            End Get
        End Property
        ''' <summary>
        ''' Sets the implicit return variable. An error is logged first and then replaced by "".
        ''' </summary>
        Shared ReadOnly Property ClientNumber(ByVal IDDoprava As Integer) As String
            Get
                Using comm As New SQLCommand
                    Try
                        comm.CommandText = "SELECT ClientNumber FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                        ClientNumber = comm.ScalarString
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        ClientNumber = ""
                    End Try
                End Using
            End Get
        End Property
        ''' <summary>
        ''' Reads the ClientID column with the same log-then-"" fallback as ClientNumber.
        ''' </summary>
        Shared ReadOnly Property ClientID(ByVal IDDoprava As Integer) As String
            Get
                Using comm As New SQLCommand
                    Try
                        comm.CommandText = "SELECT ClientID FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & IDDoprava
                        ClientID = comm.ScalarString
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        ClientID = ""
                    End Try
                End Using
            End Get
        End Property
        ''' <summary>
        ''' Reads the same NazevDopravy column as Name(ID), but with no trimming and no shortcut for
        ''' IDs below 1, and it returns "" instead of throwing on error.
        ''' </summary>
        Shared ReadOnly Property DopravaNazev(ByVal ID As Integer) As String
            Get
                Using comm As New SQLCommand
                    Try
                        comm.CommandText = "SELECT NazevDopravy FROM DOPRAVA_CIS_SeznamDoprav WITH (NOLOCK) WHERE ID=" & ID
                        Return comm.ScalarString
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return ""
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Fetches all four BaseLinker columns in one query and reads only the first row. A missing
        ''' row or any exception yields a fresh BaseLinkerInfoClass with defaults, so callers always
        ''' get an object and never Nothing.
        ''' </summary>
        Shared ReadOnly Property BaseLinkerInfo(ID As Integer) As BaseLinkerInfoClass
            Get

                Using sqlComm As New SQLCommand
                    Try
                        sqlComm.CommandText = "SELECT UseBaseLinker, BaseLinker_ServiceCode,BaseLinker_SubServiceCode, BaseLinker_AccountNo FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & ID
                        If sqlComm.Read() Then
                            Dim out As New BaseLinkerInfoClass
                            ' UseBaseLinker is read as text and converted with the ToBoolean
                            ' extension rather than cast, so the column's raw form must be
                            ' something that extension understands.
                            out.BaseLinkerActive = sqlComm.Reader("UseBaseLinker").ToString.ToBoolean
                            out.ServiceCode = sqlComm.Reader("BaseLinker_ServiceCode").ToString
                            out.AccountID = sqlComm.Reader("BaseLinker_AccountNo").ToString
                            out.SubServiceCode = sqlComm.Reader("BaseLinker_SubServiceCode").ToString
                            Return out
                        Else
                            Return New BaseLinkerInfoClass
                        End If
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return New BaseLinkerInfoClass
                    End Try
                End Using
            End Get
        End Property
        ''' <summary>
        ''' Plain holder for the BaseLinker settings. The defaults, inactive with empty codes, are
        ''' exactly what BaseLinkerInfo returns when nothing could be read.
        ''' </summary>
        Class BaseLinkerInfoClass
            Public Property BaseLinkerActive As Boolean = False
            Public Property ServiceCode As String = ""
            Public Property SubServiceCode As String = ""

            Public Property AccountID As String = ""
        End Class

        ''' <summary>
        ''' Groups the sender-number parser and the PaddingString enum. The formatting helpers in
        ''' CzechPost_DR and CzechPost_EMS both use that enum.
        ''' </summary>
        Public Class CzechPost

            ''' <summary>
            ''' Thin factory whose whole work is done by the parsing constructor of
            ''' CzechPostFileName.
            ''' </summary>
            Public Shared Function GetCzechPostExportFileName(CisloPodavateleKompletni As String) As CzechPostFileName
                Return New CzechPostFileName(CisloPodavateleKompletni)
            End Function

            ''' <summary>
            ''' Splits a sender number into a one-character type and two digit groups, for building
            ''' export file names. Every part defaults to "" so that a failed parse still leaves
            ''' readable values.
            ''' </summary>
            Public Class CzechPostFileName
                Private iCisloPodavateleKompletni As String = ""
                Public Property CisloPodavateleKompletni() As String
                    Get
                        Return iCisloPodavateleKompletni
                    End Get
                    Set(ByVal value As String)
                        iCisloPodavateleKompletni = value
                    End Set
                End Property

                Private iTypPodavatele As String = ""
                Public Property TypPodavatele() As String
                    Get
                        Return iTypPodavatele
                    End Get
                    Set(ByVal value As String)
                        iTypPodavatele = value
                    End Set
                End Property
                Private iCisloPodavatele3_5 As String = ""
                Public Property CisloPodavatele3_5() As String
                    Get
                        Return iCisloPodavatele3_5
                    End Get
                    Set(ByVal value As String)
                        iCisloPodavatele3_5 = value
                    End Set
                End Property
                Private iCisloPodavatele1_2 As String = ""
                Public Property CisloPodavatele1_2() As String
                    Get
                        Return iCisloPodavatele1_2
                    End Get
                    Set(ByVal value As String)
                        iCisloPodavatele1_2 = value
                    End Set
                End Property

                ''' <summary>
                ''' Leaves all four parts as "", for callers that fill the properties themselves.
                ''' </summary>
                Public Sub New()

                End Sub
                ''' <summary>
                ''' Removes spaces, pads the result to six characters with "0", then cuts it into
                ''' 1+2+3 lower-case pieces. Example: "A12 34" becomes "A1234", then "A12340",
                ''' giving type "a", 1_2 "12" and 3_5 "340". Characters past the sixth stay in the
                ''' complete number but land in no piece. A Nothing input makes Replace throw, the
                ''' empty Catch swallows it, and every field stays "".
                ''' </summary>
                Public Sub New(_CisloPodavatele As String)
                    Try
                        iCisloPodavateleKompletni = _CisloPodavatele.Replace(" ", "").Trim()
                        Dim dataValue = iCisloPodavateleKompletni.PadRight(6, "0")

                        iTypPodavatele = dataValue.Substring(0, 1).ToLower
                        iCisloPodavatele1_2 = dataValue.Substring(1, 2).ToLower
                        iCisloPodavatele3_5 = dataValue.Substring(3, 3).ToLower

                    Catch ex As Exception

                    End Try
                End Sub
            End Class

            ''' <summary>
            ''' Chooses the side that GetCzechPostStringFormated pads on. With None nothing is
            ''' padded, so the input must already be at least MaxLenght long or the final Substring
            ''' throws.
            ''' </summary>
            Enum PaddingString
                None
                Left
                Right
            End Enum

        End Class

        ''' <summary>
        ''' Barcode, check-digit and fixed-width formatting helpers that read their settings from
        ''' the CP_ columns of the carrier table.
        ''' </summary>
        Class CzechPost_DR

            ''' <summary>
            ''' Builds the barcode as upper-case CP_DruhZasilky + CP_SbernaPosta + CP_Podavatel +
            ''' CisloBaliku, then the check digit, then CP_DruhCarKodu. If the carrier row is
            ''' missing, all four settings stay "" and the result is CisloBaliku plus its digit. Any
            ''' exception, such as a combined string shorter than nine characters, returns "".
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostBarCode(ByVal IDDoprava As Integer, CisloBaliku As String) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            Dim DruhZasikly As String = ""
                            Dim SBerUseta As String = ""
                            Dim Podavatel As String = ""
                            Dim DruhCarovehoKodu As String = ""
                            Dim prefix As String = ""
                            Dim CisloBaliku_USERFORMAT As String = ""
                            sqlComm.CommandText = "SELECT CP_DruhZasilky, CP_SbernaPosta, CP_Podavatel, CP_DruhCarKodu FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            If sqlComm.Read Then
                                DruhZasikly = sqlComm.Reader("CP_DruhZasilky").ToString.Trim
                                SBerUseta = sqlComm.Reader("CP_SbernaPosta").ToString.Trim
                                Podavatel = sqlComm.Reader("CP_Podavatel").ToString.Trim
                                DruhCarovehoKodu = sqlComm.Reader("CP_DruhCarKodu").ToString.Trim
                            End If


                            'CisloBaliku 
                            '=53038070234652
                            '                  5303807023465
                            'CisloBaliku_USERFORMAT
                            '=090313065960
                            '              09031306596

                            CisloBaliku_USERFORMAT = DruhZasikly.ToUpper + SBerUseta + Podavatel + CisloBaliku
                            ' The check digit is taken over the whole prefix-plus-number string.
                            ' Because the function uses only the last nine characters, a
                            ' CisloBaliku of nine or more characters decides the digit alone.
                            CisloBaliku_USERFORMAT = CisloBaliku_USERFORMAT & GetCzechPostControlCharModulo11(CisloBaliku_USERFORMAT) & DruhCarovehoKodu
                            Return CisloBaliku_USERFORMAT
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Weighted modulo-11 over the last nine characters, with weights 1,8,6,4,2,3,5,9,7. A
            ''' remainder of 0 maps to 5, 1 maps to 0, and anything else maps to 11 minus the
            ''' remainder, so the result is always a single digit from 0 to 9. Example: "123456789"
            ''' weighs 1+16+18+16+10+18+35+72+63 = 249, 249 mod 11 = 7, and the digit is 4.
            ''' </summary>
            Public Shared Function GetCzechPostControlCharModulo11(ByVal CisloBaliku As String) As Integer

                '14 číslic EA123456785CZ
                'EA 12 345 678 5CZ
                'ERPFormat: 
                '1. číslice: 1 až 9
                '2.-8. číslice: 0 až 9
                '9. číslice: kontrolní číslice
                'Kontrolní číslice - modulo 

                'Barcode vsech typu tj balikovna
                '2 pismena RR (zdravotniky) EA RR ostatni
                '9 cislic
                '2 pismena CZ

                'EA 123 456 78 5 CZ
                'RR 111 222 33 0 CZ

                'CisloBaliku 
                '=EA109372171CZ
                '             1093721715CZ
                'CisloBaliku_USERFORMAT
                '=17101000123452
                '              1717101000123452
                Dim CisloBaliku_USERFORMAT As String = ""
                ' A string of exactly nine characters is used as is. A longer one is cut to its
                ' last nine, and a shorter one makes Substring throw.
                If CisloBaliku.Length = 9 Then
                    CisloBaliku_USERFORMAT = CisloBaliku
                Else
                    CisloBaliku_USERFORMAT = CisloBaliku.Substring(CisloBaliku.Length - 9, 9)
                End If

                ' Each character is converted on its own with the ToInt32 extension, so all nine
                ' positions are expected to be decimal digits.
                Dim N1 As Integer = CisloBaliku_USERFORMAT.Substring(0, 1).ToInt32
                Dim N2 As Integer = CisloBaliku_USERFORMAT.Substring(1, 1).ToInt32
                Dim N3 As Integer = CisloBaliku_USERFORMAT.Substring(2, 1).ToInt32
                Dim N4 As Integer = CisloBaliku_USERFORMAT.Substring(3, 1).ToInt32
                Dim N5 As Integer = CisloBaliku_USERFORMAT.Substring(4, 1).ToInt32
                Dim N6 As Integer = CisloBaliku_USERFORMAT.Substring(5, 1).ToInt32
                Dim N7 As Integer = CisloBaliku_USERFORMAT.Substring(6, 1).ToInt32
                Dim N8 As Integer = CisloBaliku_USERFORMAT.Substring(7, 1).ToInt32
                Dim N9 As Integer = CisloBaliku_USERFORMAT.Substring(8, 1).ToInt32

                '1. číslice: 1 až 9
                '2.-8. číslice: 0 až 9
                '9. číslice: kontrolní číslice
                Dim SoucetZVah As Integer = N1 * 1 + N2 * 8 + N3 * 6 + N4 * 4 + N5 * 2 + N6 * 3 + N7 * 5 + N8 * 9 + N9 * 7

                ' The remainder, 0 to 10, decides the digit in the Select Case below.
                Dim CiferniSoucet As Integer = SoucetZVah Mod 11

                ' Remainders 0 and 1 would give 11 and 10, which are not single digits, so they
                ' are mapped to 5 and 0 instead.
                Select Case CiferniSoucet
                    Case 0
                        Return 5
                    Case 1
                        Return 0
                    Case Else
                        Return (11 - CiferniSoucet)
                End Select
            End Function
            ''' <summary>
            ''' Returns the short sender code in CP_Podavatel, the same value that
            ''' GetCzechPostBarCode puts into the barcode. Any error gives "".
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostCisloPodavatele(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_Podavatel FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Returns the full sender number from CP_PodavatelCely. That form is what
            ''' CzechPostFileName expects to split. Any error gives "".
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostCisloPodavatele_Kompletni(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_PodavatelCely FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property

            ''' <summary>
            ''' Returns the CP_SbernaPosta code that the barcode places between the shipment type
            ''' and the sender, or "" on error.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostCisloSbernePosty(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_SbernaPosta FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Returns the CP_DruhCarKodu suffix that ends each barcode, or "" on error.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostDruhCarovehoKodu(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_DruhCarKodu FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Returns the service code configured for wire-transfer shipments, or "" when the read
            ''' fails.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostKodSluzebPrevodem(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_KodSluzebPrevodem FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property


            ''' <summary>
            ''' Returns the service code configured for cash-on-delivery shipments, or "" when the
            ''' read fails.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostKodSluzebDobirka(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_KodSluzebDobirka FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' ScalarDouble's Double is converted to the Decimal return type. An error gives 0, the
            ''' same as a stored zero.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostVyplatnePrevodem(ByVal IDDoprava As Integer) As Decimal
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_CenaPrevodem FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarDouble
                        Catch
                            Return 0
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Reads the cash-on-delivery price as a Double and returns it as Decimal. Any failure
            ''' becomes 0.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostVyplatneDobirka(ByVal IDDoprava As Integer) As Decimal
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_CenaDobirka FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarDouble
                        Catch
                            Return 0
                        End Try
                    End Using
                End Get
            End Property

            ''' <summary>
            ''' Returns the stated value from CP_UdanaCena, converted to Decimal, with 0 on error.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostUdanaCena(ByVal IDDoprava As Integer) As Decimal
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_UdanaCena FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarDouble
                        Catch
                            Return 0
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Returns the additional-services code text from CP_DalsiSluzby, or "" on error.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechKodDoplnkoveSluzby(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_DalsiSluzby FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Returns the notification service code from CP_KodAviza, or "" on error.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechKodSluzbyAvizo(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_KodAviza FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Parses num to Double, formats it with FormatValue, left-pads it with spaces to
            ''' Lenght and turns every comma into a dot. Example: "1234.5" with "0.00" and 10 that
            ''' formats as "1234,50" ends as "   1234.50". Group separators become dots too, and
            ''' text longer than Lenght is not shortened.
            ''' </summary>
            Public Shared Function GetCzechPostNumberFormatedToString(num As String, FormatValue As String, Lenght As Integer) As String
                '1,000.00
                Dim dataValue As Double = Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToDouble(num)
                Dim out As String = dataValue.ToString(FormatValue)
                out = out.PadLeft(Lenght, " ")
                out = out.Replace(",", ".")
                Return out
            End Function

            ''' <summary>
            ''' Pads on the chosen side and then keeps the first MaxLenght characters, so the result
            ''' is exactly MaxLenght long. Example: "ABC", 5, Left gives "  ABC", while "ABCDEFG", 5
            ''' gives "ABCDE" whatever the side. A Nothing input throws.
            ''' </summary>
            Public Shared Function GetCzechPostStringFormated(input As String, MaxLenght As Integer, PaddingPosition As CzechPost.PaddingString) As String
                Select Case PaddingPosition
                    Case CzechPost.PaddingString.Left
                        input = input.PadLeft(MaxLenght, " ")
                    Case CzechPost.PaddingString.Right
                        input = input.PadRight(MaxLenght, " ")
                End Select
                Return input.Substring(0, MaxLenght)
            End Function
            ''' <summary>
            ''' Same rule as the overload above, padding with PaddingChar instead of a space.
            ''' Example: "42", 5, Left, "0"c gives "00042".
            ''' </summary>
            Public Shared Function GetCzechPostStringFormated(input As String, MaxLenght As Integer, PaddingPosition As CzechPost.PaddingString, PaddingChar As Char) As String
                Select Case PaddingPosition
                    Case CzechPost.PaddingString.Left
                        input = input.PadLeft(MaxLenght, PaddingChar)
                    Case CzechPost.PaddingString.Right
                        input = input.PadRight(MaxLenght, PaddingChar)
                End Select
                Return input.Substring(0, MaxLenght)
            End Function


        End Class

        ''' <summary>
        ''' Parallel to CzechPost_DR, but its barcode and check digit work over eight digits instead
        ''' of nine, and it adds a Saturday-delivery service code.
        ''' </summary>
        Class CzechPost_EMS
            ''' <summary>
            ''' Builds the barcode as upper-case CP_DruhZasilky + CisloBaliku, then the eight-digit
            ''' check digit, then CP_DruhCarKodu. As in CzechPost_DR, a missing row leaves the
            ''' settings as "", and any exception returns "".
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostBarCode(ByVal IDDoprava As Integer, CisloBaliku As String) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            Dim DruhZasikly As String = ""
                            Dim SBerUseta As String = ""
                            Dim Podavatel As String = ""
                            Dim DruhCarovehoKodu As String = ""
                            Dim prefix As String = ""
                            Dim CisloBaliku_USERFORMAT As String = ""
                            sqlComm.CommandText = "SELECT CP_DruhZasilky, CP_SbernaPosta, CP_Podavatel, CP_DruhCarKodu FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            If sqlComm.Read Then
                                DruhZasikly = sqlComm.Reader("CP_DruhZasilky").ToString.Trim
                                SBerUseta = sqlComm.Reader("CP_SbernaPosta").ToString.Trim
                                Podavatel = sqlComm.Reader("CP_Podavatel").ToString.Trim
                                DruhCarovehoKodu = sqlComm.Reader("CP_DruhCarKodu").ToString.Trim
                            End If


                            'CisloBaliku 
                            '=53038070234652
                            '                  5303807023465
                            'CisloBaliku_USERFORMAT
                            '=090313065960
                            '              09031306596

                            CisloBaliku_USERFORMAT = DruhZasikly.ToUpper + CisloBaliku
                            ' The digit is computed over the prefixed string, but only its last
                            ' eight characters count, so a CisloBaliku of at least eight
                            ' characters decides it alone.
                            CisloBaliku_USERFORMAT = CisloBaliku_USERFORMAT & GetCzechPostControlCharModulo11(CisloBaliku_USERFORMAT) & DruhCarovehoKodu
                            Return CisloBaliku_USERFORMAT
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Weighted modulo-11 over the last eight characters, with weights 8,6,4,2,3,5,9,7 and
            ''' the same 0→5, 1→0, else 11 minus remainder mapping as CzechPost_DR. Example:
            ''' "12345678" weighs 8+12+12+8+15+30+63+56 = 204, 204 mod 11 = 6, and the digit is 5.
            ''' </summary>
            Public Shared Function GetCzechPostControlCharModulo11(ByVal CisloBaliku As String) As Integer

                '14 číslic EA123456785CZ
                'EA 12 345 678 5CZ
                'ERPFormat: 
                '1. číslice: 1 až 9
                '2.-8. číslice: 0 až 9
                '9. číslice: kontrolní číslice
                'Kontrolní číslice - modulo 

                'Barcode vsech typu tj balikovna
                '2 pismena RR (zdravotniky) EA RR ostatni
                '9 cislic
                '2 pismena CZ

                'EA 123 456 78 5 CZ
                'RR 111 222 33 0 CZ

                'CisloBaliku 
                '=EA109372171CZ
                '             1093721715CZ
                'CisloBaliku_USERFORMAT
                '=17101000123452
                '              1717101000123452
                Dim CisloBaliku_USERFORMAT As String = ""
                ' Exactly eight characters are used as given, and longer input is cut to its last
                ' eight. Shorter input makes Substring throw, which the barcode builder turns into
                ' "".
                If CisloBaliku.Length = 8 Then
                    CisloBaliku_USERFORMAT = CisloBaliku
                Else
                    CisloBaliku_USERFORMAT = CisloBaliku.Substring(CisloBaliku.Length - 8, 8)
                End If

                Dim N1 As Integer = CisloBaliku_USERFORMAT.Substring(0, 1).ToInt32
                Dim N2 As Integer = CisloBaliku_USERFORMAT.Substring(1, 1).ToInt32
                Dim N3 As Integer = CisloBaliku_USERFORMAT.Substring(2, 1).ToInt32
                Dim N4 As Integer = CisloBaliku_USERFORMAT.Substring(3, 1).ToInt32
                Dim N5 As Integer = CisloBaliku_USERFORMAT.Substring(4, 1).ToInt32
                Dim N6 As Integer = CisloBaliku_USERFORMAT.Substring(5, 1).ToInt32
                Dim N7 As Integer = CisloBaliku_USERFORMAT.Substring(6, 1).ToInt32
                Dim N8 As Integer = CisloBaliku_USERFORMAT.Substring(7, 1).ToInt32

                '1. číslice: 1 až 9
                '2.-8. číslice: 0 až 9
                '9. číslice: kontrolní číslice
                Dim SoucetZVah As Integer = N1 * 8 + N2 * 6 + N3 * 4 + N4 * 2 + N5 * 3 + N6 * 5 + N7 * 9 + N8 * 7

                ' Remainder 0 to 10 of the weighted sum, mapped to a single digit below.
                Dim CiferniSoucet As Integer = SoucetZVah Mod 11

                Select Case CiferniSoucet
                    Case 0
                        Return 5
                    Case 1
                        Return 0
                    Case Else
                        Return (11 - CiferniSoucet)
                End Select
            End Function
            ''' <summary>
            ''' Returns the CP_Podavatel sender code, with "" on error.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostCisloPodavatele(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_Podavatel FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Returns the full sender number from CP_PodavatelCely, or "" on error.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostCisloPodavatele_Kompletni(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_PodavatelCely FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property

            ''' <summary>
            ''' Returns the CP_SbernaPosta code, or "" on error.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostCisloSbernePosty(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_SbernaPosta FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Returns the CP_DruhCarKodu value that this class appends to every barcode, or "" on
            ''' error.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostDruhCarovehoKodu(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_DruhCarKodu FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Returns the wire-transfer service code, or "" when reading fails.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostKodSluzebPrevodem(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_KodSluzebPrevodem FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property


            ''' <summary>
            ''' Returns the cash-on-delivery service code, or "" when reading fails.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostKodSluzebDobirka(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_KodSluzebDobirka FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property

            ''' <summary>
            ''' Reads the Saturday-delivery service code from CP_KodSluzebSobotniDoruceni, and
            ''' errors give "". This accessor exists only in this class.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostKodSluzebSobotaDoruceni(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_KodSluzebSobotniDoruceni FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property

            ''' <summary>
            ''' Returns the wire-transfer price converted from Double to Decimal, with 0 on failure.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostVyplatnePrevodem(ByVal IDDoprava As Integer) As Decimal
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_CenaPrevodem FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarDouble
                        Catch
                            Return 0
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Returns the cash-on-delivery price as Decimal, with 0 on failure.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostVyplatneDobirka(ByVal IDDoprava As Integer) As Decimal
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_CenaDobirka FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarDouble
                        Catch
                            Return 0
                        End Try
                    End Using
                End Get
            End Property

            ''' <summary>
            ''' Returns the stated value from CP_UdanaCena, with 0 on failure.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechPostUdanaCena(ByVal IDDoprava As Integer) As Decimal
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_UdanaCena FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarDouble
                        Catch
                            Return 0
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Returns the notification service code from CP_KodAviza, or "" on error.
            ''' </summary>
            Public Shared ReadOnly Property GetCzechKodSluzbyAvizo(ByVal IDDoprava As Integer) As String
                Get
                    Using sqlComm As New SQLCommand
                        Try
                            sqlComm.CommandText = "SELECT CP_KodAviza FROM DOPRAVA_CIS_SeznamDoprav with (nolock) WHERE ID=" & IDDoprava
                            Return sqlComm.ScalarString
                        Catch
                            Return ""
                        End Try
                    End Using
                End Get
            End Property
            ''' <summary>
            ''' Same conversion as the CzechPost_DR version: parse, format, left-pad to Lenght, then
            ''' turn commas into dots. A value wider than Lenght is kept whole.
            ''' </summary>
            Public Shared Function GetCzechPostNumberFormatedToString(num As String, FormatValue As String, Lenght As Integer) As String
                '1,000.00
                Dim dataValue As Double = Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToDouble(num)
                Dim out As String = dataValue.ToString(FormatValue)
                out = out.PadLeft(Lenght, " ")
                out = out.Replace(",", ".")
                Return out
            End Function

            ''' <summary>
            ''' Pads on the chosen side, then cuts to exactly MaxLenght characters from the left.
            ''' With None, input shorter than MaxLenght throws.
            ''' </summary>
            Public Shared Function GetCzechPostStringFormated(input As String, MaxLenght As Integer, PaddingPosition As CzechPost.PaddingString) As String
                Select Case PaddingPosition
                    Case CzechPost.PaddingString.Left
                        input = input.PadLeft(MaxLenght, " ")
                    Case CzechPost.PaddingString.Right
                        input = input.PadRight(MaxLenght, " ")
                End Select
                Return input.Substring(0, MaxLenght)
            End Function
            ''' <summary>
            ''' Variant with a caller-chosen padding character, for example "0"c to zero-fill
            ''' numeric fields to a fixed width.
            ''' </summary>
            Public Shared Function GetCzechPostStringFormated(input As String, MaxLenght As Integer, PaddingPosition As CzechPost.PaddingString, PaddingChar As Char) As String
                Select Case PaddingPosition
                    Case CzechPost.PaddingString.Left
                        input = input.PadLeft(MaxLenght, PaddingChar)
                    Case CzechPost.PaddingString.Right
                        input = input.PadRight(MaxLenght, PaddingChar)
                End Select
                Return input.Substring(0, MaxLenght)
            End Function


        End Class

    End Class

End Namespace
