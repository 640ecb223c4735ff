' Defines PPL shipping options and stores them. A nested settings class holds the chosen product
' code and three delivery flags. The shared XMLSettings property loads that object from, and saves
' it to, the XMLSettings column of the DOPRAVA_CIS_SeznamDoprav row with the given ID.
' AddPPLSettingsToPackingLabel writes one product-and-flags row per ID_NakladovyList.
' GetProductName turns a product code into display text, and two further enums number weekdays and
' countries.
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Errors

Namespace Transportation.PPL
    Public Class PPL_MyAPI
        ''' <summary>
        ''' The settings object for one transport; its XML text comes from the inherited
        ''' Config.TaskInfoConfiguration and is the only part that XMLSettings reads or writes.
        ''' </summary>
        Public Class PPLMyAPIServices
            Inherits Config.TaskInfoConfiguration
            Public Sub New()
                ' This sets the auto-property's backing field. A new instance therefore starts as
                ' PPLParcelCZBussiness (1) instead of 0, which matches no member and would make
                ' GetProductName return Nothing.
                _PPLSluzba = PPLProductCodes.PPLParcelCZBussiness
            End Sub
            ''' <summary>
            ''' The codes are not contiguous. Each Dobirka variant is its base code plus one (1/2,
            ''' 7/8, 9/10, 13/14, 15/16, 19/20, 36/37), while 11 and 38 have no such pair.
            ''' </summary>
            Public Enum PPLProductCodes
                PPLParcelCZBussiness = 1
                PPLParcelCZBussinessDobirka = 2
                PPLParcelCZDopoledniBalik = 7
                PPLParcelCZDopoledniBalikDobirka = 8
                ExportniBalik = 9
                ExportniBalikDobirka = 10
                PPLParcelImport = 11
                PPLParcelCZPrivate = 13
                PPLParcelCZPrivateDobirka = 14
                FiremniPaleta = 15
                FiremniPaletaDobirka = 16
                SoukromaPaleta = 19
                SoukromaPaletaDobirka = 20
                PPLParcelConnect = 36
                PPLParcelConnectDobirka = 37
                PPLParcelInternational = 38
            End Enum
            Public Property SobotniDoruceni As Boolean = False
            Public Property Pripojisteni As Boolean = False
            Public Property VecerniDoruceni As Boolean = False
            Public Property PPLSluzba As PPLProductCodes
        End Class
        ''' <summary>
        ''' Returns a fixed label for each of the 16 product members, and each Dobirka variant adds
        ''' " + Dobírka" to its base label.
        ''' </summary>
        Public Shared Function GetProductName(Product As PPLMyAPIServices.PPLProductCodes) As String
            Select Case Product
                Case PPLMyAPIServices.PPLProductCodes.PPLParcelCZBussiness
                    Return "PPL Parcel CZ Bussiness"
                Case PPLMyAPIServices.PPLProductCodes.PPLParcelCZBussinessDobirka
                    Return "PPL Parcel CZ Bussiness + Dobírka"
                Case PPLMyAPIServices.PPLProductCodes.PPLParcelCZDopoledniBalik
                    Return "PPL Parcel CZ Dopolední Balík"
                Case PPLMyAPIServices.PPLProductCodes.PPLParcelCZDopoledniBalikDobirka
                    Return "PPL Parcel CZ Dopolední Balík + Dobírka"
                Case PPLMyAPIServices.PPLProductCodes.ExportniBalik
                    Return "Exportní Balík"
                Case PPLMyAPIServices.PPLProductCodes.ExportniBalikDobirka
                    Return "Exportní Balík + Dobírka"
                Case PPLMyAPIServices.PPLProductCodes.PPLParcelImport
                    Return "PPL Parcel Import"
                Case PPLMyAPIServices.PPLProductCodes.PPLParcelCZPrivate
                    Return "PPL Parcel CZ Private"
                Case PPLMyAPIServices.PPLProductCodes.PPLParcelCZPrivateDobirka
                    Return "PPL Parcel CZ Private + Dobírka"
                Case PPLMyAPIServices.PPLProductCodes.FiremniPaleta
                    Return "Firemní Paleta"
                Case PPLMyAPIServices.PPLProductCodes.FiremniPaletaDobirka
                    Return "Firemní Paleta + Dobírka"
                Case PPLMyAPIServices.PPLProductCodes.SoukromaPaleta
                    Return "Soukromá Paleta"
                Case PPLMyAPIServices.PPLProductCodes.SoukromaPaletaDobirka
                    Return "Soukromá Paleta + Dobírka"
                Case PPLMyAPIServices.PPLProductCodes.PPLParcelConnect
                    Return "PPL Parcel Connect"
                Case PPLMyAPIServices.PPLProductCodes.PPLParcelConnectDobirka
                    Return "PPL Parcel Connect + Dobírka"
                Case PPLMyAPIServices.PPLProductCodes.PPLParcelInternational
                    Return "PPL Parcel International"
                ' Any value outside the enum, for example 0 or 3, gives Nothing, so callers that
                ' display the result must handle a null string.
                Case Else
                    Return Nothing
            End Select
        End Function
        ''' <summary>
        ''' A parameterised shared property keyed by the DOPRAVA_CIS_SeznamDoprav ID. Every Get
        ''' builds a new object, so changing the returned instance saves nothing until it is
        ''' assigned back through Set.
        ''' </summary>
        Public Shared Property XMLSettings(IDDoprava As Integer) As PPLMyAPIServices
            Get
                Using sc As New SQLClient.SQLCommand
                    Dim XMLRes As New PPLMyAPIServices
                    Try
                        sc.CommandText = "SELECT XMLSettings FROM DOPRAVA_CIS_SeznamDoprav WHERE ID=@ID"
                        sc.AddParameter("ID", SqlDbType.Int, IDDoprava)

                        ' Only the raw column text is passed to the inherited XML member. The
                        ' other properties reflect whatever that member does with it.
                        XMLRes.XML = sc.ScalarString
                        Return XMLRes
                    Catch ex As Exception
                        ' On a failed read the caller still gets an object, still holding the
                        ' constructor defaults (PPLParcelCZBussiness, all flags False), and
                        ' nothing is logged here.
                        Return XMLRes
                    End Try
                End Using
            End Get
            Set(value As PPLMyAPIServices)
                Using sc As New SQLClient.SQLCommand
                    Try
                        sc.CommandText = "UPDATE DOPRAVA_CIS_SeznamDoprav SET XMLSettings=@XML WHERE ID=@ID "
                        ' If value is Nothing, reading value.XML throws inside the Try, and that
                        ' error is logged like a database failure.
                        sc.AddParameter("XML", SqlDbType.NVarChar, value.XML)
                        sc.AddParameter("ID", SqlDbType.Int, IDDoprava)
                        sc.ExecuteNonQuery()
                    Catch ex As Exception
                        ' Save errors are logged and swallowed, so the caller cannot tell that the
                        ' update failed.
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    End Try
                End Using
            End Set
        End Property
        ''' <summary>
        ''' Inserts one row and returns True on success, or False after logging. Nothing checks for
        ''' an existing row, so a repeat call for the same IDs adds another row unless the table
        ''' itself rejects it.
        ''' </summary>
        Public Shared Function AddPPLSettingsToPackingLabel(_IDNakladovyList As Integer, _IDDoprava As Integer, _PPLProduct As PPLMyAPIServices.PPLProductCodes, _SD As Boolean, _ED As Boolean, _INSR As Boolean) As Boolean
            Using sc As New SQLClient.SQLCommand
                Try
                    sc.CommandText = "INSERT INTO DOPRAVA_NakladoveListy_PPL (ID_NakladovyList,ID_Doprava,PPLProduct,SD,ED,INSR) VALUES (@IDNL, @IDDOPRAVA,@PPLPRODUCT,@SD,@ED,@INSR) "
                    sc.AddParameter("IDNL", SqlDbType.Int, _IDNakladovyList)
                    sc.AddParameter("IDDOPRAVA", SqlDbType.Int, _IDDoprava)
                    ' The enum goes in as its integer value, so PPLParcelConnectDobirka is stored
                    ' as 37.
                    sc.AddParameter("PPLPRODUCT", SqlDbType.Int, _PPLProduct)
                    ' Each Boolean is stored as 1 or 0 in an Int parameter.
                    sc.AddParameter("SD", SqlDbType.Int, If(_SD, 1, 0))
                    sc.AddParameter("ED", SqlDbType.Int, If(_ED, 1, 0))
                    sc.AddParameter("INSR", SqlDbType.Int, If(_INSR, 1, 0))
                    sc.ExecuteNonQuery()
                    Return True
                Catch ex As Exception
                    Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return False
                End Try
            End Using
        End Function


        ''' <summary>
        ''' Numbering runs from Sunday = 1 to Saturday = 7, one above System.DayOfWeek (Sunday = 0).
        ''' A DayOfWeek value therefore converts by adding 1, so Friday 5 becomes 6.
        ''' </summary>
        Public Enum PPLDay
            Sunday = 1
            Monday = 2
            Tuesday = 3
            Wednesday = 4
            Thursday = 5
            Friday = 6
            Saturday = 7
        End Enum


        ''' <summary>
        ''' Members are numbered 1 to 29 in declaration order, so inserting one in the middle would
        ''' shift every later value.
        ''' </summary>
        Public Enum PPLCountryCodes
            CZ = 1
            DE = 2
            GB = 3
            SK = 4
            AT = 5
            PL = 6
            CH = 7
            FI = 8
            HU = 9
            SI = 10
            LV = 11
            EE = 12
            LT = 13
            BE = 14
            DK = 15
            ES = 16
            FR = 17
            EI = 18
            IT = 19
            NL = 20
            NO = 21
            PT = 22
            SE = 23
            RO = 24
            BG = 25
            GR = 26
            HR = 27
            TR = 28
            LU = 29
        End Enum
    End Class
End Namespace
