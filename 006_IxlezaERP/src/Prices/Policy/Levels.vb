' Reads and maintains price levels stored in the GLOBAL_Cenovehladiny table: it lists them, looks
' up single values by ID, finds the reference level, counts the contacts assigned to a level,
' deletes a level and builds an ID-to-name dictionary. Each member runs its own query. Most
' lookups catch any exception, log it and return a fallback value instead of throwing. Delete
' relies on AssignedCustomers to refuse levels that are still in use.
Imports Ixleza.ERP.Database
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Culture.Translation
Imports Ixleza.ERP.Partners
Namespace Prices.Policy
  Public Class Levels

    ''' <summary>
    ''' Unlike the properties below, this has no Try block, so a failing query reaches the caller.
    ''' </summary>
    Public Shared Function List() As List(Of Integer)
      Using c As New SQLCommand("SELECT * from GLOBAL_Cenovehladiny  with (nolock) ORDER BY ID")
        Return c.ExecuteList
      End Using
    End Function

    Public Shared ReadOnly Property Name(ID As Integer) As String
      Get
        Try
          ' The name column goes through SQLTranslator.TSQLDynamic, so the selected expression
          ' comes from that helper; the result is trimmed, and any error yields an empty string.
          Using c As New SQLCommand("SELECT 	" + SQLTranslator.TSQLDynamic("Nazev") + " as Nazev   FROM  GLOBAL_Cenovehladiny with (nolock) where ID=" & ID)
            Return c.ScalarString.Trim
          End Using
        Catch ex As Exception
          Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
          Return ""
        End Try
      End Get
    End Property

    Public Shared ReadOnly Property BaseDiscount(ID As Integer) As Double
      Get
        Try
          Using c As New SQLCommand("SELECT Rabat_Procenta from GLOBAL_Cenovehladiny with (nolock) where ID=" & ID)
            ' The scalar is converted through its string form to Double; any exception from the
            ' query or the conversion is logged and gives 0.
            Return c.ExecuteScalar.ToString.ToDouble
          End Using
        Catch ex As Exception
          Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
          Return 0
        End Try
      End Get
    End Property

    Public Shared ReadOnly Property Priorization(ID As Integer) As PriceLevelPriorities
      Get
        Try
          Using c As New SQLCommand("SELECT PriceLevelOption from GLOBAL_Cenovehladiny with (nolock) where ID=" & ID)
            ' The integer from ScalarInt32 is converted implicitly to PriceLevelPriorities; on an
            ' exception the fallback is PriorityOnDiscount, not -1.
            Return c.ScalarInt32(-1)
          End Using
        Catch ex As Exception
          Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
          Return PriceLevelPriorities.PriorityOnDiscount
        End Try
      End Get
    End Property

    Public Shared ReadOnly Property IDReferencePriceLevel() As Integer
      Get
        Try
          ' Takes the ID of the row flagged Referencni=1; -1 is returned on failure and is passed
          ' as the scalar default.
          Using c As New SQLCommand("SELECT ID from GLOBAL_Cenovehladiny with (nolock) where Referencni=1 ")
            Return c.ScalarInt32(-1)
          End Using
        Catch ex As Exception
          Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
          Return -1
        End Try
      End Get
    End Property

    Public Shared ReadOnly Property AssignedCustomers(IDPriceLevel As Integer) As Integer
      Get
        Try
          ' Counts the contacts whose CenovaSkupina points at this level; Delete uses this as its
          ' guard.
          Using c As New SQLCommand("SELECT count(ID) as cid from SYSTEM_Kontakty with (nolock) WHERE CenovaSkupina=" & IDPriceLevel)
            Return c.ScalarInt32
          End Using
        Catch ex As Exception
          Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
          Return 0
        End Try
      End Get
    End Property

    Public Shared Function Delete(ID As Integer) As Boolean
      ' A level still referenced by any contact is not deleted. Because AssignedCustomers returns
      ' 0 when its own query fails, the guard passes in that case.
      If AssignedCustomers(ID) > 0 Then Return False
      Try
        Using c As New SQLCommand("DELETE	GLOBAL_CenoveHladiny WHERE ID=" & ID)
          c.ExecuteNonQuery()
        End Using
        Return True
      Catch ex As Exception
        Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod)
        Return False
      End Try
    End Function

    Public Shared Function ListOfPriceLevels() As Dictionary(Of Integer, String)
      Dim ps As New Dictionary(Of Integer, String)
      ' The -1 entry with a translated placeholder label is added first. A table row with ID -1
      ' would make the later Add throw on the duplicate key.
      ps.Add(-1, Translator.TranslateObject("(nenastaveno)"))

      Using c As New SQLCommand()
        Dim q As New Query
        q.Append(" SELECT	    ID                                              ID, ")
        q.Append("			    " + SQLTranslator.TSQLDynamic("Nazev") + "      Nazev  ")
        q.Append(" FROM	    GLOBAL_Cenovehladiny       with (nolock) ")
        q.Append(" ORDER BY    ID")
        c.CommandText = q.Text
        ' Rows arrive in ID order, and each ID becomes one key whose value is the translated name.
        While c.Read
          ps.Add(c.ReadInt32("ID"), c.ReadString("Nazev"))
        End While
      End Using


      Return ps
    End Function

  End Class
End Namespace
