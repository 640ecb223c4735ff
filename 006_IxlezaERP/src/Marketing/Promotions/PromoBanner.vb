' Stores, removes and loads a promotional banner image, kept as raw bytes in the PromoBannerData
' column of MARKETING_DocumentPrinting rows. It also finds the row whose promo validity window
' covers the current time. Update reads a file whole and binds its bytes as a parameter, Clear
' sets the column to null, and GetImage turns the stored bytes back into an Image. Each method
' catches its own exceptions, logs them, and reports failure as False, Nothing or -1 instead of
' throwing.
Imports System.Drawing
Imports System.IO
Imports Microsoft.Data.SqlClient
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Errors

Namespace Marketing.Promotions
    Public Class PromoBanner
        Public Shared Function Update(ByVal ID As Integer, ByVal FilePath As String) As Boolean
            Try
                Using Command As New ElvaLia.SQLClient.SQLCommand
                    Command.CommandText = "
	UPDATE		MARKETING_DocumentPrinting 
	SET			PromoBannerData = @Obrazek 
	WHERE		ID = " & ID

                    Dim Bytes As Byte()
                    Using fs As New FileStream(FilePath, FileMode.Open, FileAccess.Read)
                        Using br As New BinaryReader(fs)
                            ' The file is read in a single call; a file too large for CInt throws,
                            ' which the outer Catch logs before returning False.
                            Bytes = br.ReadBytes(CInt(fs.Length))
                            br.Close()
                            fs.Close()
                        End Using
                    End Using

                    ' Only the image bytes travel as a parameter; the row ID is an Integer
                    ' concatenated into the text.
                    Command.Parameters.AddWithValue("@Obrazek", Bytes)
                    Command.ExecuteNonQuery(2)
                    ' True means the statement ran, not that a row with this ID existed, because
                    ' the affected-row count is ignored.
                    Return True
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function
        Public Shared Function Clear(ByVal ID As Integer) As Boolean
            Dim Command As New ElvaLia.SQLClient.SQLCommand
            Try
                Command.CommandText = "
	UPDATE		MARKETING_DocumentPrinting 
	SET			PromoBannerData = Null 
	WHERE		ID = " & ID
                Command.ExecuteNonQuery(2)
                Return True
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                Return False
            Finally
                Command.Dispose()
            End Try
        End Function
        Public Shared Function GetImage(ByVal ID As Integer) As Image
            Dim Command As New ElvaLia.SQLClient.SQLCommand
            Dim dr As SqlDataReader = Nothing
            Try
                Dim Obrazek As Image = Nothing
                Dim Success As Boolean = False
                Command.CommandText = "Select PromoBannerData from MARKETING_DocumentPrinting with (nolock) where ID=" & ID
                dr = Command.ExecuteReader
                If dr.Read Then

                    Try
                        ' A null column fails this conversion, and the inner Catch turns that into
                        ' Success = False, so a cleared banner returns Nothing without logging.
                        Dim imgBytes As Byte() = dr("PromoBannerData")
                        ' The image reads from its stream for its whole lifetime, so the stream is
                        ' left open.
                        Dim ms As New MemoryStream(imgBytes)
                        Obrazek = Image.FromStream(ms)
                        Success = True
                    Catch ex As Exception
                        Success = False
                    End Try

                End If
                ' The reader is closed before returning, but the image bytes have already been
                ' copied into the stream.
                dr.Close()

                If Success Then
                    Return Obrazek
                Else
                    Return Nothing
                End If

            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                Return Nothing
            Finally
                Command.Dispose()
            End Try
        End Function
        Public Shared Function GeIDActiveBanner() As Integer
            Try
                GeIDActiveBanner = -1
                Using Command As New ElvaLia.SQLClient.SQLCommand
                    ' The batch yields -1 when no row is valid at the current time. Otherwise it
                    ' yields the IDs of the valid rows in no set order, and ExecuteScalar takes
                    ' the first.
                    Command.CommandText = " IF NOT EXISTS (SELECT ID FROM MARKETING_DocumentPrinting with (nolock) where PromoValidFrom<=getdate() and PromoValidTo>=getdate()) " &
                        "   BEGIN " &
                        "     SELECT -1 as ID " &
                        "   END " &
                        " ELSE " &
                        "   BEGIN" & vbTab &
                        "  SELECT ID FROM MARKETING_DocumentPrinting With (nolock) where PromoValidFrom<=getdate() And PromoValidTo>=getdate() " &
                        "END "
                    ' The Object returned by ExecuteScalar is converted to Integer on return.
                    Return Command.ExecuteScalar()
                End Using
            Catch ex As Exception
                Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                Return -1
            End Try
        End Function
    End Class
End Namespace
