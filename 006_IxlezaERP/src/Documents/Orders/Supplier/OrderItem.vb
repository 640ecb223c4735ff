' Writes quantity bookkeeping for supplier order items directly to OBJEDNAVKY_Polozky by item ID.
' Cancel and Close each set QTY_Canceled or QTY_Finished to the ordered total minus the other.
' FinishItemQuantity adds a received quantity, recomputes QTY_Closed and can mark the whole order
' as done. Each function returns True whenever its batch runs without an exception, so True does
' not show that a row matched; it returns False after logging an exception.
Imports Ixleza.ElvaLia.SQLClient
Namespace Documents.Orders.Supplier

    Public Class OrderItem
        Inherits Orders.OrderItem
        Implements ISupplierOrderItem

        Public Sub New(ID As Integer)
            MyBase.New(ID)
        End Sub

        ''' <summary>
        ''' Set canceled items quantity
        ''' </summary>
        Public Shared Function Cancel(ID As Integer) As Boolean
            Try
                Using cmd As New SQLCommand
                    ' Cancelled = (Mnozstvi + Mnozstvi_Zakaznici) - QTY_Finished, with nulls read
                    ' as 0, and the second statement clamps negatives. For example, 10 + 2 - 5
                    ' gives 7, while 10 + 0 - 15 gives -5 and is stored as 0.
                    cmd.CommandText = "UPDATE		OBJEDNAVKY_Polozky SET QTY_Canceled = (isnull(Mnozstvi,0.0) + isnull(Mnozstvi_Zakaznici,0.0)) - isnull(QTY_Finished,0.0) WHERE ID=" & ID
                    cmd.CommandText &= " UPDATE		OBJEDNAVKY_Polozky SET QTY_Canceled = CASE WHEN QTY_Canceled < 0 THEN 0.0 ELSE QTY_Canceled END  WHERE ID=" & ID
                    cmd.CommandText &= " 		"
                    cmd.ExecuteNonQuery(5)
                End Using
                Return True
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Set finished items quantity
        ''' </summary>
        Public Shared Function Close(ID As Integer) As Boolean
            Try
                Using cmd As New SQLCommand
                    ' Mirror of Cancel: finished = ordered total minus QTY_Canceled, clamped at 0.
                    ' For example, a total of 12 with 7 cancelled stores 5.
                    cmd.CommandText = "UPDATE		OBJEDNAVKY_Polozky SET QTY_Finished = (isnull(Mnozstvi,0.0) + isnull(Mnozstvi_Zakaznici,0.0)) - isnull(QTY_Canceled,0.0) WHERE ID=" & ID
                    cmd.CommandText &= " UPDATE		OBJEDNAVKY_Polozky SET QTY_Finished = CASE WHEN QTY_Finished < 0 THEN 0.0 ELSE QTY_Finished END  WHERE ID=" & ID
                    cmd.CommandText &= " 		"
                    cmd.ExecuteNonQuery(5)
                End Using
                Return True
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Finish item quantity, only what was recived tu budget
        ''' </summary>
        Public Shared Function FinishItemQuantity(OrderItemID As Integer, Quantity As Double) As Boolean
            Try
                Using cmd As New SQLCommand
                    ' Quantity is added to QTY_Finished, which is then clamped at 0. QTY_Closed
                    ' becomes 1 once finished reaches Mnozstvi + Mnozstvi_Zakaznici -
                    ' Mnozstvi_Odecet: for example, 10 + 0 - 2 = 8, so 3 finished plus 5 received
                    ' closes the item. A NULL QTY_Finished stays NULL after the addition, and the
                    ' closing check reads it as 0. When no item of the order has CF_SP_UnpairedQTY
                    ' above 0, Je_Vyrizeno is set on the order.
                    cmd.CommandText = "
	UPDATE		OBJEDNAVKY_Polozky SET QTY_Finished = QTY_Finished + " & Ixleza.ElvaLia.SQLClient.Utils.Numeric.ToSQLFormat(Quantity) & " WHERE ID=" & OrderItemID & " 
	UPDATE		OBJEDNAVKY_Polozky SET QTY_Finished = CASE WHEN QTY_Finished < 0 THEN 0.0 ELSE QTY_Finished END  WHERE ID=" & OrderItemID & " 
	UPDATE		OBJEDNAVKY_Polozky SET QTY_Closed=CASE WHEN isnull(OBJEDNAVKY_Polozky.QTY_Finished,0.0) >=  isnull(OBJEDNAVKY_Polozky.Mnozstvi,0) + isnull(OBJEDNAVKY_Polozky.Mnozstvi_Zakaznici,0) - isnull(OBJEDNAVKY_Polozky.Mnozstvi_Odecet,0) THEN 1 ELSE 0 END  WHERE ID = " & OrderItemID & " 
	
	DECLARE		@OrderID INT = (SELECT ID_Objednavka FROM OBJEDNAVKY_Polozky with (nolock) WHERE ID = " & OrderItemID & ") 
	IF Not EXISTS(SELECT ID FROM OBJEDNAVKY_Polozky with (nolock) WHERE ID_Objednavka = @OrderID And CF_SP_UnpairedQTY > 0) 
	BEGIN 
		UPDATE		OBJEDNAVKY 
		SET			Je_Vyrizeno = 1 
		WHERE		ID = @OrderID 
	END "
                    cmd.ExecuteNonQuery(5)
                End Using
                Return True
            Catch ex As Exception
                Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function

    End Class

End Namespace
