' Holds one row of extra party and contact text for an order and moves it to and from the
' database. Load fills the properties from the first row that matches the order. Store uses ID to
' choose between adding and updating a row, and Delete removes every row for the order. ID is the
' state the methods share: -1 means no row is known yet, so calling Load before Store on an order
' that already has data prevents Store from adding a second row.
Imports System.Reflection
Imports Ixleza.ElvaLia
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient

Namespace Documents.Orders.Customer.SubcustomerInfo
  ''' <summary>
  ''' Extra party and contact details for an order, stored in OBJEDNAVKY_CustomInfo_Calrovex and
  ''' linked by OrderID. Only order documents are handled. Any other document type makes Load, Store
  ''' and Delete return without doing anything.
  ''' </summary>
  Public Class SubcustomerInfoCalrovex
    Inherits SubcustomerInfoBase


    ''' <summary>
    ''' Row key in the custom info table; any value of zero or below makes the next Store add a new
    ''' row.
    ''' </summary>
    Public Property ID As Integer = -1

    Public Property PartyEan As String = ""
    Public Property PartyDescription As String = ""
    Public Property PartyName As String = ""
    Public Property Street As String = ""
    Public Property Place As String = ""
    Public Property Postcode As String = ""
    Public Property CountryCode As String = ""
    Public Property CountryName As String = ""
    Public Property CompanyID As String = ""
    Public Property TaxID As String = ""
    Public Property VatID As String = ""
    Public Property Registration As String = ""
    Public Property ContactType As String = ""
    Public Property ContactName As String = ""
    Public Property ContactTel As String = ""
    Public Property ContactFax As String = ""
    Public Property ContactEmail As String = ""

    Public Property IDAddYc1 As String = ""

    Public Sub New()
      MyBase.New(SubcustomerTypes.Calrovex)
    End Sub


    Public Overrides Sub Load(DocumentID As Integer, DocumentType As TableEnum)
      Using c = New SQLCommand
        Try
          Select Case DocumentType
            Case TableEnum.OBJEDNAVKY
              ' DocumentID is an Integer, so the concatenated text can only be digits and an
              ' optional sign.
              c.CommandText = "SELECT * FROM OBJEDNAVKY_CustomInfo_Calrovex with (nolock) WHERE OrderID = " & DocumentID
            Case Else
              Exit Sub
          End Select

          ' Only the first row is read. When no row matches, every property keeps its current
          ' value, so a new object stays at ID -1 with empty strings.
          If c.Read Then
            ID = c.Reader("ID").ToString.ToInt32(-1)
            ' Text fields are trimmed on load, and a NULL column turns into an empty string
            ' through DBNull's ToString.
            PartyEan = c.Reader("PartyEan").ToString.Trim
            PartyDescription = c.Reader("PartyDescription").ToString.Trim
            PartyName = c.Reader("PartyName").ToString.Trim
            Street = c.Reader("Street").ToString.Trim
            Place = c.Reader("Place").ToString.Trim
            Postcode = c.Reader("Postcode").ToString.Trim
            CountryCode = c.Reader("CountryCode").ToString.Trim
            CountryName = c.Reader("CountryName").ToString.Trim
            CompanyID = c.Reader("CompanyID").ToString.Trim
            TaxID = c.Reader("TaxID").ToString.Trim
            VatID = c.Reader("VatID").ToString.Trim
            Registration = c.Reader("Registration").ToString.Trim
            ContactType = c.Reader("ContactType").ToString.Trim
            ContactName = c.Reader("ContactName").ToString.Trim
            ContactTel = c.Reader("ContactTel").ToString.Trim
            ContactFax = c.Reader("ContactFax").ToString.Trim
            ContactEmail = c.Reader("ContactEmail").ToString.Trim
            IDAddYc1 = c.Reader("IDAddYc1").ToString.Trim
          End If
        Catch ex As Exception
          ' Load logs and swallows errors, leaving whatever properties were set before the
          ' failure.
          Logger.LogEx(ex, MethodBase.GetCurrentMethod)
        End Try
      End Using
    End Sub

    Public Overrides Sub [Store](DocumentID As Integer, DocumentType As TableEnum)
      Using c = New SQLCommand
        Try
          Dim Tbl As String = ""
          Dim KeyColumn As String = ""

          Select Case DocumentType
            Case TableEnum.OBJEDNAVKY
              Tbl = "OBJEDNAVKY_CustomInfo_Calrovex"
              KeyColumn = "OrderID"
            Case Else
              Exit Sub
          End Select

          ' The new ID is kept on this object, so a later Store updates the same row. If the
          ' UPDATE then fails, the empty row is removed and the ID is cleared.
          Dim IsNewRow As Boolean = ID <= 0
          ' AddRow creates the row first and returns its ID. The UPDATE below then writes every
          ' column, including the key column that links the row to the document. Example: a fresh
          ' object with ID -1 storing order 120 gets a new ID, say 7, and the UPDATE sets OrderID
          ' to 120 on row 7.
          If IsNewRow Then ID = CInt(Database.Table.AddRow(Tbl))

          ' All field values are passed as parameters; only the table name, the key column and the
          ' numeric ID are spliced into the text.
          c.CommandText =
          " 
	UPDATE		" & Tbl & " 
	SET			" & KeyColumn & " =	" & c.AddParameter("@" & KeyColumn, SqlDbType.Int, DocumentID) & ", 
				PartyEan =				" & c.AddParameter("@PartyEan", SqlDbType.NVarChar, PartyEan) & ", 
				PartyDescription =		" & c.AddParameter("@PartyDescription", SqlDbType.NVarChar, PartyDescription) & ", 
				PartyName =				" & c.AddParameter("@PartyName", SqlDbType.NVarChar, PartyName) & ", 
				Street =				" & c.AddParameter("@Street", SqlDbType.NVarChar, Street) & ", 
				Place =					" & c.AddParameter("@Place", SqlDbType.NVarChar, Place) & ", 
				Postcode =				" & c.AddParameter("@Postcode", SqlDbType.NVarChar, Postcode) & ", 
				CountryCode =			" & c.AddParameter("@CountryCode", SqlDbType.NVarChar, CountryCode) & ", 
				CountryName =			" & c.AddParameter("@CountryName", SqlDbType.NVarChar, CountryName) & ", 
				CompanyID =				" & c.AddParameter("@CompanyID", SqlDbType.NVarChar, CompanyID) & ", 
				TaxID =					" & c.AddParameter("@TaxID", SqlDbType.NVarChar, TaxID) & ", 
				VatID =					" & c.AddParameter("@VatID", SqlDbType.NVarChar, VatID) & ", 
				Registration =			" & c.AddParameter("@Registration", SqlDbType.NVarChar, Registration) & ", 
				ContactType =			" & c.AddParameter("@ContactType", SqlDbType.NVarChar, ContactType) & ", 
				ContactName =			" & c.AddParameter("@ContactName", SqlDbType.NVarChar, ContactName) & ", 
				ContactTel =			" & c.AddParameter("@ContactTel", SqlDbType.NVarChar, ContactTel) & ", 
				ContactFax =			" & c.AddParameter("@ContactFax", SqlDbType.NVarChar, ContactFax) & ", 
				ContactEmail =			" & c.AddParameter("@ContactEmail", SqlDbType.NVarChar, ContactEmail) & ", 
				IDAddYc1 =				" & c.AddParameter("@IDAddYc1", SqlDbType.NVarChar, IDAddYc1) & " 
	WHERE		ID = " & ID

          ' The cleanup filter applies only to a row created by this call. A failed UPDATE on an
          ' existing row leaves both the row and the ID as they were.
          Try
            c.ExecuteNonQuery()
          Catch updateEx As Exception When IsNewRow
            Database.Table.DeleteRow(Tbl, ID)
            ID = -1
            Throw
          End Try

        Catch ex As Exception
          ' Unlike Load and Delete, Store logs and then rethrows, so a caller sees a failed save.
          Logger.LogEx(ex, MethodBase.GetCurrentMethod)
          Throw
        End Try
      End Using
    End Sub

    Public Overrides Sub Delete(DocumentID As Integer, DocumentType As TableEnum)
      Using c = New SQLCommand
        Try
          Select Case DocumentType
            Case TableEnum.OBJEDNAVKY
              ' Every row for the order is removed, and the ID property on this object is left as
              ' it was.
              c.CommandText = " DELETE FROM OBJEDNAVKY_CustomInfo_Calrovex WHERE OrderID = " & DocumentID
            Case Else
              Exit Sub
          End Select

          c.ExecuteNonQuery()
        Catch ex As Exception
          ' Errors are logged and swallowed, as in Load.
          Logger.LogEx(ex, MethodBase.GetCurrentMethod)
        End Try
      End Using
    End Sub


  End Class
End Namespace
