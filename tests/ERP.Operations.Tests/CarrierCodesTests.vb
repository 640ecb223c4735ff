Imports Ixleza.ERP.Transportation

' Check digits and fixed-width fields that the carriers' labels and data files carry.
Public Class CarrierCodesTests

    <Fact>
    Public Sub GLSBarcodeAppendsTheCheckDigitOfElevenDigits()
        ' Eleven digits are valid input, and the check digit 1 is appended as a twelfth digit.
        Dim b = GLS.GLS.GetGLSBarcode("12345678901")
        Assert.Equal(GLS.GLS.GLSBarcodeParseStatus.OK, b.Status)
        Assert.Equal("123456789011", b.Barcode)
        ' Weighted sum ending in 0 gives check digit 0, not 10.
        Assert.Equal(0, GLS.GLS.GetGLSBarcodeControlChar("00000000003"))
        ' Four digits give the invalid-length status instead of a barcode.
        Assert.Equal(GLS.GLS.GLSBarcodeParseStatus.InvalidParcelNumberLenght, GLS.GLS.GetGLSBarcode("1234").Status)
    End Sub

    <Fact>
    Public Sub GLSBarcodeOfAPaddedParcelNumberIsBuiltFromItsDigits()
        ' Spaces around the number are ignored, so the barcode matches the unpadded case.
        Dim b = GLS.GLS.GetGLSBarcode(" 12345678901 ")
        Assert.Equal(GLS.GLS.GLSBarcodeParseStatus.OK, b.Status)
        Assert.Equal("123456789011", b.Barcode)
    End Sub

    <Fact>
    Public Sub GEISCheckDigitOfAPaddedTrackingNumber()
        ' Padding spaces are ignored here too, giving the same check digit 1 as the plain number.
        Assert.Equal(1, GEIS.GEIS.GetTrackingNumberControlChar(" 12345678901 "))
    End Sub

    <Fact>
    Public Sub GEISTrackingNumberCheckDigitAndFields()
        Assert.Equal(1, GEIS.GEIS.GetTrackingNumberControlChar("12345678901"))
        ' A number that is too short gives -1 instead of a digit.
        Assert.Equal(-1, GEIS.GEIS.GetTrackingNumberControlChar("123"))
        ' Text fields are padded with spaces on the right and cut to the width from the left.
        Assert.Equal("ABC  ", GEIS.GEIS.GetStringFormated_Parcel_AN("ABC", 5))
        Assert.Equal("ABCDE", GEIS.GEIS.GetStringFormated_Parcel_AN("ABCDEFG", 5))
        ' Numeric fields are padded with zeros on the left, and a longer value keeps its rightmost
        ' digits.
        Assert.Equal("00123", GEIS.GEIS.GetStringFormated_Parcel_CC("123", 5))
        Assert.Equal("34567", GEIS.GEIS.GetStringFormated_Parcel_CC("1234567", 5))
        ' "12,5" becomes 1250, that is, two decimal places without the comma, zero-padded to 7
        ' characters.
        Assert.Equal("0001250", GEIS.GEIS.GetStringFormated_Parcel_FP("12,5", 7))
        ' Inner spaces are removed before the value is padded on the right to 8.
        Assert.Equal("123456  ", GEIS.GEIS.GetStringFormated_Parcel_TC("123 456", 8))
        Assert.Equal("l", GEIS.GEIS.GetMonthMark(12))
    End Sub

    <Fact>
    Public Sub CzechPostModulo11AndFields()
        ' Weights 1,8,6,4,2,3,5,9,7: 249 Mod 11 = 7 gives 4. EMS weighs the last eight digits,
        ' as in the UPU number EA 12345678 5 CZ.
        Assert.Equal(4, Transport.CzechPost_DR.GetCzechPostControlCharModulo11("123456789"))
        Assert.Equal(5, Transport.CzechPost_EMS.GetCzechPostControlCharModulo11("EA12345678"))
        ' Remainder 0 gives 5, remainder 1 gives 0.
        Assert.Equal(5, Transport.CzechPost_DR.GetCzechPostControlCharModulo11("000000000"))
        ' The 8 in the last place has weight 7, and 56 Mod 11 = 1, which gives 0.
        Assert.Equal(0, Transport.CzechPost_DR.GetCzechPostControlCharModulo11("000000008"))
        ' Left padding puts spaces before the text; with Right, a longer text is cut to its first
        ' five characters.
        Assert.Equal("  ABC", Transport.CzechPost_DR.GetCzechPostStringFormated("ABC", 5, Transport.CzechPost.PaddingString.Left))
        Assert.Equal("ABCDE", Transport.CzechPost_DR.GetCzechPostStringFormated("ABCDEFG", 5, Transport.CzechPost.PaddingString.Right))
        ' The name is split at its spaces into TypPodavatele, CisloPodavatele1_2 and
        ' CisloPodavatele3_5.
        Dim f = Transport.CzechPost.GetCzechPostExportFileName("1 23 456")
        Assert.Equal("1", f.TypPodavatele)
        Assert.Equal("23", f.CisloPodavatele1_2)
        Assert.Equal("456", f.CisloPodavatele3_5)
    End Sub

End Class
