' Looks up the GLS depot and driver for a country and postal code in the route table that
' DeliveryRoutes fills, and builds a parcel barcode by appending a check digit to an 11-digit
' parcel number. Both report problems through the returned structure, not exceptions.
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.SQLClient.Utils


Imports Ixleza.ERP.Errors

Namespace Transportation.GLS

Public Class GLS


    'Funkce vrací do jakého depa se má zásilka posílat a také jaký je to řidič.
    Public Shared Function GetGLSRouteDetail(ByVal KodZeme As String, ByVal PSCPrijemce As String) As GLSRouteDetail

        Using S As New SQLCommand
            Try


                ' The country code is trimmed and upper-cased and every space is removed from the
                ' postal code, so "123 45" is sought as "12345"; imported ZIPCODE values are only
                ' trimmed at the ends, so stored codes with inner spaces never match.
                S.CommandText = "SELECT TOP 1 DRIVER,DEPO FROM DOPRAVA_Routen_Trasy_GLS WITH (NOLOCK) WHERE COUNTRY Like'" & Utils.Strings.CorrectSQLString(KodZeme.ToUpper.Trim) & "' AND ZIPCODE='" & Utils.Strings.CorrectSQLString(PSCPrijemce.Replace(" ", "")) & "' "

                If S.Read() = True Then
                    GetGLSRouteDetail.Driver = S.Reader("DRIVER").ToString.Trim
                    GetGLSRouteDetail.Depo = S.Reader("DEPO").ToString.Trim
                Else
                    ' No match and a failed query both give empty Depo and Driver, so only the log
                    ' tells them apart.
                    GetGLSRouteDetail.Driver = ""
                    GetGLSRouteDetail.Depo = ""
                End If

            Catch ex As Exception
                Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
                GetGLSRouteDetail.Driver = ""
                GetGLSRouteDetail.Depo = ""
            End Try
        End Using
    End Function

    Public Structure GLSRouteDetail
        Dim Depo As String
        Dim Driver As String
    End Structure


#Region "GLS Barcode"

    Public Shared Function GetGLSBarcode(ParcelNumber As String) As GLSBarcode
        Try
            If ParcelNumber.Trim.Length = 11 Then
                GetGLSBarcode.ParcelNumber = ParcelNumber.Trim
                GetGLSBarcode.ControlDigit = GetGLSBarcodeControlChar(GetGLSBarcode.ParcelNumber)
                GetGLSBarcode.Barcode = GetGLSBarcode.ParcelNumber & GetGLSBarcode.ControlDigit.ToString()
                GetGLSBarcode.Status = GLSBarcodeParseStatus.OK
            Else
                With GetGLSBarcode
                    .ParcelNumber = ParcelNumber
                    ' 0 is also a real check digit, so callers must test Status; a Nothing input
                    ' throws and ends in AppError.
                    .ControlDigit = 0
                    .Barcode = ""
                    .Status = GLSBarcodeParseStatus.InvalidParcelNumberLenght
                End With
            End If
        Catch
            With GetGLSBarcode
                .ParcelNumber = ParcelNumber
                .ControlDigit = 0
                .Barcode = ""
                .Status = GLSBarcodeParseStatus.AppError
            End With
        End Try
    End Function

    Public Shared Function GetGLSBarcodeControlChar(ParcelNumber As String) As Integer
        ' Needs at least 11 characters, otherwise Substring throws; characters past index 10 are
        ' ignored.
        Dim typ_cislice As Integer = ParcelNumber.Substring(0, 1).ToInt32
        Dim C1 As Integer = ParcelNumber.Substring(1, 1).ToInt32
        Dim C2 As Integer = ParcelNumber.Substring(2, 1).ToInt32
        Dim C3 As Integer = ParcelNumber.Substring(3, 1).ToInt32
        Dim C4 As Integer = ParcelNumber.Substring(4, 1).ToInt32
        Dim C5 As Integer = ParcelNumber.Substring(5, 1).ToInt32
        Dim Z1 As Integer = ParcelNumber.Substring(6, 1).ToInt32
        Dim Z2 As Integer = ParcelNumber.Substring(7, 1).ToInt32
        Dim Z3 As Integer = ParcelNumber.Substring(8, 1).ToInt32
        Dim Z4 As Integer = ParcelNumber.Substring(9, 1).ToInt32
        Dim Z5 As Integer = ParcelNumber.Substring(10, 1).ToInt32


        ' Digits at even indexes weigh 3 and at odd indexes 1, plus 1. For 12345678901:
        ' (1+3+5+7+9+1)*3 = 78, plus 2+4+6+8+0 = 20, plus 1 gives 99, mod 10 is 9, so the check
        ' digit is 10 - 9 = 1 and the barcode is 123456789011.
        Dim VysledekAlg As Integer = ((typ_cislice + C2 + C4 + Z1 + Z3 + Z5) * 3 + C1 + C3 + C5 + Z2 + Z4 + 1) Mod 10
        Dim VysledekAlgV2 = 10 - VysledekAlg

        ' VysledekAlg is 0 to 9, so only 10 falls outside a single digit and maps to 0.
        If VysledekAlgV2 = 10 Then
            Return 0
        End If
        Return VysledekAlgV2
    End Function

    Public Enum GLSBarcodeParseStatus
        OK = 1
        InvalidParcelNumberLenght = 2
        AppError = 3
    End Enum

    Public Structure GLSBarcode
        Dim ParcelNumber As String
        Dim ControlDigit As Integer
        Dim Barcode As String
        Dim Status As GLSBarcodeParseStatus
    End Structure

#End Region

End Class

End Namespace
