' Holds one row of the transport-preparation table, OBJEDNAVKY_Polozky_TransportPrepare, as a
' document item. Each row links an order, an order item and a release item, and carries
' quantities, zone and path data, a terminal hold, and insert and commit stamps. A shared lookup
' returns the IDs of such rows for given release items. LoadParams carries the language to load
' with.
Imports Ixleza.ElvaLia.Culture
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Warehouses

Namespace Documents.Orders.Customer
  Public Class TransportPrepareItem
    Inherits DocumentItem


#Region "Properties"

    Public Property OrderID As Integer
    Public Property OrderItemID As Integer
    Public Property ReleaseItemID As Integer
    Public Property InsertedDate As Date
    Public Property InsertedUserID As Integer
    Public Property InsertedTerminalSN As String
    Public Property Quantity As Double
    Public Property QuantityInProgress As Double
    Public Property HoldByTerminalSN As String
    Public Property ZoneID As Integer
    Public Property SkipLevel As Integer
    Public Property PreviousZoneID As Integer
    Public Property CommittedDate As Date
    Public Property CommittedUserID As Integer
    Public Property PathSegmentID As Integer
    Public Property DoOrderPacking As Boolean
    Public Property QuantityToPack As Double

#End Region


#Region "Properties - Get ONLY"
#End Region


#Region "Methods"

#Region "Methods - Overridable"

    ''' <summary>
    ''' ID-like fields start at -1, quantities and SkipLevel at 0, strings empty and dates Nothing,
    ''' which for Date is its minimum value.
    ''' </summary>
    Public Sub New(ByVal ID As Integer)
      MyBase.New(ID)
      OrderID = -1
      OrderItemID = -1
      ReleaseItemID = -1
      InsertedDate = Nothing
      InsertedUserID = -1
      InsertedTerminalSN = ""
      Quantity = 0
      QuantityInProgress = 0
      HoldByTerminalSN = ""
      ZoneID = -1
      SkipLevel = 0
      PreviousZoneID = -1
      CommittedDate = Nothing
      CommittedUserID = -1
      PathSegmentID = -1
      DoOrderPacking = False
      QuantityToPack = 0
    End Sub

#End Region


#Region "Methods - Static"

    Public Shared Function GetIDsByReleaseItemID(ByVal ReleaseItemID As Integer) As List(Of Integer)
      ' Wraps the single ID in a list so that both lookups share one query.
      Return GetIDsByReleaseItemIDs(New List(Of Integer)({ReleaseItemID}))
    End Function

    Public Shared Function GetIDsByReleaseItemIDs(ByVal ReleaseItemIDs As List(Of Integer)) As List(Of Integer)
      Try
        Using sc As New SQLCommand
          Dim SQL As New Database.Query

          SQL.Append("	SELECT		ID ")
          SQL.Append("	FROM		OBJEDNAVKY_Polozky_TransportPrepare		with (nolock) ")
          ' The IDs are passed through a one-column bulk table, and the name returned by
          ' Add1ColumnTable is placed in the IN subquery. Duplicate input IDs match each row only
          ' once.
          SQL.Append("	WHERE		IDPolozkaRelease IN (SELECT ID FROM " & sc.Bulk.Add1ColumnTable("IDs", "ID", ReleaseItemIDs) & ") ")

          sc.CommandText = SQL.Text
          Return sc.ExecuteList()
        End Using
      Catch ex As Exception
        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
        ' Errors are logged and an empty list is returned, which looks the same to callers as
        ' finding no match.
        Return New List(Of Integer)
      End Try
    End Function

#End Region

#End Region


#Region "Classes and Structures"

    Public Class LoadParams

#Region "Properties"

      ''' <summary>
      ''' Both constructors overwrite this initial _NA value. The parameterless one takes the
      ''' current session's language.
      ''' </summary>
      Property Lang As Languages = Languages._NA

#End Region


#Region "Methods"

      Sub New()
        Lang = Session.Info.Language
      End Sub

      Sub New(ByVal Lang As Languages)
        Me.Lang = Lang
      End Sub

#End Region

    End Class

#End Region

  End Class
End Namespace
