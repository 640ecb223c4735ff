' Shared, ID-based accessors for invoice lines that query DOKLADY_Polozky and a line view
' directly, without a loaded InvoiceItem.
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient

Namespace Documents.Invoices
    Partial Public MustInherit Class InvoiceItem

        ''' <summary>
        ''' Reads or changes a line's parent document. The getter passes -1 to ScalarInt32, which
        ''' matches the -1 that InvoiceItem uses for unset IDs. Neither accessor catches errors, so
        ''' database failures reach the caller.
        ''' </summary>
        Public Overloads Shared Property IDDocument(ID As Integer) As Integer
            Get
                Using c As New SQLCommand("SELECT ID_Doklad FROM DOKLADY_Polozky with (nolock) WHERE ID=" & ID)
                    Return c.ScalarInt32(-1)
                End Using
            End Get
            Set(value As Integer)
                Using c As New SQLCommand("UPDATE DOKLADY_Polozky SET ID_Doklad=" & value & " WHERE ID=" & ID)
                    c.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Reads the line's full name from the v_DOKLADY_Polozky_Vydej view. On any error it logs
        ''' and returns an empty string instead of throwing.
        ''' </summary>
        Public Shared ReadOnly Property ItemText(ID As Integer) As String
            Get
                Using c As New SQLCommand
                    Try
                        c.CommandText = "SELECT FullItemName FROM v_DOKLADY_Polozky_Vydej with (nolock) WHERE ID=" & ID
                        Return c.ScalarString()
                    Catch ex As Exception
                        Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return ""
                    End Try
                End Using
            End Get
        End Property
    End Class
End Namespace
