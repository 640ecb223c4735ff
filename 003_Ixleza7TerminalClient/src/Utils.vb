''' <summary>
''' Converts text into a reversible numeric form and back using a key string. EnCrypt multiplies
''' each character code by every key character code and joins the products with dots, then shifts
''' every resulting character up by 10. DeCrypt shifts down by 10, splits on the dots and divides
''' back, so both calls must use the same key.
''' </summary>
Public Class Utils
    ''' <summary>Key of the passwords in the connection list; both list windows read and write with it.</summary>
    Public Const PasswordKey As String = "D210412"

    Public Shared Function EnCrypt(ByVal Key As String, ByVal Data As String) As String
        Dim i, j As Integer
        Dim CryptData As String = "", CryptData2 As String

        ' Example with the one-character key "A" (65) and the data "B" (66): 66*65 = 4290 gives
        ' "4290.", and each digit and the dot then rise by 10, so the dot becomes "8".
        For i = 1 To Len(Data)
            Dim encodedChar As Long = Asc(Mid(Data, i, 1))
            For j = 1 To Len(Key)
                encodedChar = encodedChar * Asc(Mid(Key, j, 1))
            Next
            CryptData = CryptData & encodedChar & "."
        Next

        CryptData2 = ""
        For j = 1 To Len(CryptData)
            CryptData2 = CryptData2 & Chr(Asc(Mid(CryptData, j, 1)) + 10)
        Next

        CryptData = CryptData2

        Return CryptData
    End Function

    Public Shared Function DeCrypt(ByVal Key As String, ByVal Data As String) As String
        Dim i As Integer, j As Integer
        Dim DeCryptData As String
        Dim DeCryptData2 As String
        Dim ShiftedData As String
        Dim DataParts As Array
        Dim keyData As Long

        Dim DataInputOld As String = Data
        DeCryptData = ""

        DeCryptData2 = ""
        ShiftedData = ""
        For j = 1 To Len(Data)
            DeCryptData2 = DeCryptData2 & Chr(Asc(Mid(Data, j, 1)) - 10)
        Next

        ShiftedData = ShiftedData & DeCryptData2
        Data = ShiftedData

        DataParts = Split(Data, ".")

        ' Length - 2 skips the empty piece that follows the trailing dot.
        For i = 0 To DataParts.Length - 2
            keyData = Val((DataParts(i)))

            For j = 1 To Len(Key)
                keyData = keyData / Asc(Mid(Key, j, 1))
            Next

            DeCryptData = DeCryptData & Chr(keyData)
        Next

        ' A result of a single NUL character, such as one segment whose Val is 0, is replaced by
        ' the raw input.
        If DeCryptData = Chr(0) Then DeCryptData = DataInputOld
        Return DeCryptData
    End Function

End Class
