' Holds per-carrier DPD service options and persists them in two places. The options are stored as
' an XML string on the carrier row in DOPRAVA_CIS_SeznamDoprav, and as one row per
' ID_NakladovyList in DOPRAVA_NakladoveListy_DPD. DPDGeoAPIServices carries the option flags and
' the payment type, while the XMLSettings property reads and writes only its inherited XML member.
' AddDPDSettingsToPackingLabel takes the same options as separate arguments rather than an
' instance, and it stores each flag as 1 or 0.
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Transportation.DPD
    Public Class DPD_GeoAPI

        Public Class DPDGeoAPIServices
            Inherits Ixleza.ERP.Config.TaskInfoConfiguration

            ''' <summary>
            ''' These numbers are what AddDPDSettingsToPackingLabel writes to the PaymentType
            ''' column, so renumbering them changes the meaning of rows already stored.
            ''' </summary>
            Public Enum PaymentTypes
                Cash = 0
                CashOrCOD = 1
            End Enum

            ''' <summary>
            ''' A fresh instance has every option off and payment set to Cash.
            ''' </summary>
            Public Property Notification As Boolean = False
            Public Property AirExpress As Boolean = False
            Public Property DPDPack As Boolean = False
            Public Property DPDBox As Boolean = False
            Public Property DPD10 As Boolean = False
            Public Property DPD12 As Boolean = False
            Public Property DPD18 As Boolean = False
            Public Property DPDGuarantee As Boolean = False
            Public Property DPDEvening As Boolean = False
            Public Property DPDPneu As Boolean = False
            Public Property PaymentType As PaymentTypes = PaymentTypes.Cash
        End Class

        ''' <summary>
        ''' A shared property indexed by carrier ID. Reading it loads the stored text into a new
        ''' instance, and assigning it writes the instance's XML back to that carrier row.
        ''' </summary>
        Public Shared Property XMLSettings(IDDoprava As Integer) As DPDGeoAPIServices
            Get


                Using SQLCommand As New SQLCommand

                    Dim Result As New DPDGeoAPIServices

                    Try
                        SQLCommand.CommandText = "SELECT XMLSettings FROM DOPRAVA_CIS_SeznamDoprav WHERE ID=@ID"
                        SQLCommand.AddParameter("ID", SqlDbType.Int, IDDoprava)
                        ' The stored text is handed to the inherited XML member as it is.
                        Result.XML = SQLCommand.ScalarString

                        Return Result
                    Catch

                        ' Failures are not logged here. The caller gets a default instance and
                        ' cannot tell a read error apart from a carrier that has no settings.
                        Return Result

                    End Try


                End Using

            End Get
            Set(value As DPDGeoAPIServices)

                Using SQLCommand As New SQLCommand
                    Try

                        SQLCommand.CommandText = "UPDATE DOPRAVA_CIS_SeznamDoprav SET XMLSettings=@XML WHERE ID=@ID "
                        ' Only value.XML is written, so the option properties reach the database
                        ' only as far as they are reflected in that text.
                        SQLCommand.AddParameter("XML", SqlDbType.NVarChar, value.XML)
                        SQLCommand.AddParameter("ID", SqlDbType.Int, IDDoprava)
                        SQLCommand.ExecuteNonQuery()

                    Catch ex As Exception
                        ' A failed update is logged and the setter returns normally, so the
                        ' caller's assignment gives no sign of failure.
                        Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                    End Try
                End Using

            End Set
        End Property

        ''' <summary>
        ''' Inserts a new row on every call without checking for an existing one, so two calls for
        ''' the same note and carrier store two rows. Returns True once the insert runs, and False
        ''' after logging any failure.
        ''' </summary>
        Public Shared Function AddDPDSettingsToPackingLabel(_IDNakladovyList As Integer, _IDDoprava As Integer, _Notification As Boolean, _AirExpress As Boolean, _DPDPack As Boolean, _DPDBox As Boolean, _DPD10 As Boolean, _DPD12 As Boolean, _DPD18 As Boolean _
                                                            , _DPDGuarantee As Boolean, _DPDEvening As Boolean, _DPDPneu As Boolean, _PaymentType As DPDGeoAPIServices.PaymentTypes) As Boolean

            Using SQLCommand As New SQLCommand

                Try


                    SQLCommand.CommandText = "INSERT INTO DOPRAVA_NakladoveListy_DPD (ID_NakladovyList,ID_Doprava,Notification,AirExpress,DPDPack,DPDBox,DPD10,DPD12,DPD18,DPDGuarantee,DPDEvening,DPDPneu,PaymentType) " &
                                      "VALUES " &
                                      " (@IDNL, @IDDoprava,@Notification,@AirExpress,@DPDPack,@DPDBox,@DPD10, @DPD12,@DPD18,@DPDGuarantee,@DPDEvening,@DPDPneu,@PaymentType) "
                    SQLCommand.AddParameter("IDNL", SqlDbType.Int, _IDNakladovyList)
                    SQLCommand.AddParameter("IDDOPRAVA", SqlDbType.Int, _IDDoprava)
                    ' Each flag is sent as an Int of 1 or 0 rather than as a bit.
                    SQLCommand.AddParameter("Notification", SqlDbType.Int, If(_Notification, 1, 0))
                    SQLCommand.AddParameter("AirExpress", SqlDbType.Int, If(_AirExpress, 1, 0))
                    SQLCommand.AddParameter("DPDPack", SqlDbType.Int, If(_DPDPack, 1, 0))
                    SQLCommand.AddParameter("DPDBox", SqlDbType.Int, If(_DPDBox, 1, 0))
                    SQLCommand.AddParameter("DPD10", SqlDbType.Int, If(_DPD10, 1, 0))
                    SQLCommand.AddParameter("DPD12", SqlDbType.Int, If(_DPD12, 1, 0))
                    SQLCommand.AddParameter("DPD18", SqlDbType.Int, If(_DPD18, 1, 0))
                    SQLCommand.AddParameter("DPDGuarantee", SqlDbType.Int, If(_DPDGuarantee, 1, 0))
                    SQLCommand.AddParameter("DPDEvening", SqlDbType.Int, If(_DPDEvening, 1, 0))
                    SQLCommand.AddParameter("DPDPneu", SqlDbType.Int, If(_DPDPneu, 1, 0))
                    ' The enum is sent as its underlying number: 0 for Cash, 1 for CashOrCOD.
                    SQLCommand.AddParameter("PaymentType", SqlDbType.Int, _PaymentType)
                    SQLCommand.ExecuteNonQuery()

                    Return True

                Catch ex As Exception
                    Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                    Return False
                End Try

            End Using

        End Function
    End Class
End Namespace
