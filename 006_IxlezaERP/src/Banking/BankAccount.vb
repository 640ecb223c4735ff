' Loads one bank account row from GLOBAL_BankovniUcty by its ID and copies its columns onto the
' fields inherited from the base ElvaLia bank account. Fields are filled only when a row is read,
' and only then is Valid set to True. Callers check Valid to tell a found account from a missing
' one or a failed query.
Imports Ixleza.ElvaLia.SQLClient

Namespace Banking

    ''' <summary>
    ''' Represents a bank account
    ''' </summary>
    Public Class BankAccount
        Inherits ElvaLia.Banking.BankAccount

        Public Sub New(ID As Integer, Valid As Boolean)
            MyBase.New(ID, Valid)
        End Sub

        ''' <summary>
        ''' Get detailed information about BankAccount
        ''' </summary>
        ''' <param name="ID">ID of BankAcctount</param>
        Public Shared ReadOnly Property [GetDetail](ID As Integer) As BankAccount
            Get
                ' The placeholder starts with ID -1 and Valid False, so "not found" and "error"
                ' both come back as a non-valid object instead of Nothing.
                Dim I As New BankAccount(-1, False)
                Using C As New SQLCommand
                    Try

                        C.CommandText = " SELECT * FROM GLOBAL_BankovniUcty with (nolock) WHERE ID = " & ID & " "
                        ' Fields are mapped only when Read returns True; otherwise the placeholder
                        ' is returned unchanged.
                        If C.Read Then
                            I.ID = C.ReadInt32("ID")
                            I.IDMena = C.ReadInt32("ID_Mena")
                            I.NazevBanky = C.ReadString("Banka_Text")
                            I.KodBanky = C.ReadString("CisloUctu_KodBanky")
                            I.Ucet_Predcisli = C.ReadString("CisloUctu_Predcisli")
                            I.Ucet_Cislo = C.ReadString("CisloUctu_Text")
                            ' Prefix "19", number "123456789" and bank code "0800" give
                            ' "19-123456789/0800". A blank or whitespace-only prefix gives
                            ' "123456789/0800".
                            If I.Ucet_Predcisli.Trim.Length > 0 Then
                                I.Ucet_Kompletni = (I.Ucet_Predcisli & "-" & I.Ucet_Cislo & "/" & I.KodBanky).Trim
                            Else
                                I.Ucet_Kompletni = (I.Ucet_Cislo & "/" & I.KodBanky).Trim
                            End If
                            I.SystemoveCisloUctu = C.ReadString("CisloUctu_System")
                            I.IDMena = C.ReadInt32("ID_Mena")
                            I.Mena = Ixleza.ERP.General.List.GetItem(C.ReadInt32("ID_Mena"), 2)
                            I.VolbyTisku = C.ReadInt32("VolbaTisku")
                            I.num_BLZ = C.ReadString("BLZ")
                            I.num_IBAN = C.ReadString("IBAN")
                            I.num_Swift = C.ReadString("Swift")
                            I.JeHlavni = C.ReadBoolean("Je_Hlavni")
                            I.JePlatny = C.ReadBoolean("Je_Platny")
                            I.Popis = C.ReadString("Popis")
                            I.MajitelUctu = C.ReadString("MajitelUctu")

                            ' Any print option other than these two leaves CisloUctuProTisk unset.
                            Select Case I.VolbyTisku
                                Case ElvaLia.Banking.BankAccountPrintingOptions.TisknoutUcet
                                    I.CisloUctuProTisk = I.Ucet_Kompletni
                                Case ElvaLia.Banking.BankAccountPrintingOptions.TisknoutIBAN
                                    I.CisloUctuProTisk = I.num_IBAN
                            End Select

                            I.Valid = True
                        End If

                        Return I

                    Catch ex As Exception
                        ' The exception is logged, not rethrown. The object may be partly filled
                        ' here, but Valid stays False because it is set only after every field is
                        ' read.
                        Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                        Return I

                    End Try
                End Using
            End Get
        End Property


    End Class
End Namespace
