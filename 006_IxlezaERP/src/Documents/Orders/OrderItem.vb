' Shared lookups by item ID on OBJEDNAVKY_Polozky rows, plus the abstract bases that typed order
' items, item lists and order lists build on. Each shared property opens its own SQLCommand and
' reads one value by item ID. On an exception it logs and returns a fallback instead of throwing,
' so a caller looping over many items can carry on. The two generic list classes only fix type
' constraints and expose a protected constructor.
Imports Ixleza.ElvaLia.Catalogs.TecDOC
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Database

Namespace Documents.Orders

    Public MustInherit Class OrderItem
        Inherits DocumentItem
        Implements IOrderItem

        Public Sub New(ID As Integer)
            MyBase.New(ID)

        End Sub

        ''' <summary>
        ''' The text comes from the database function dbo.fn_OrderItemText, with an empty string
        ''' passed as the scalar fallback. A failed call yields "---" so log lines still read.
        ''' </summary>
        Public Overloads Shared ReadOnly Property Text(ID As Integer) As String
            Get
                Try
                    Using cmd As New SQLCommand
                        cmd.CommandText = "SELECT dbo.fn_OrderItemText(" & ID & ")"
                        Return cmd.ScalarString("")
                    End Using
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                    Return "---"
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Zjistuje nadrazenou objednavku podle ID položky
        ''' </summary>
        Public Shared ReadOnly Property IDObjednavka(ID As Integer) As Integer
            Get
                Using cmd As New SQLCommand

                    Try
                        cmd.CommandText = "SELECT ID_Objednavka FROM OBJEDNAVKY_Polozky with (nolock) WHERE ID=" & ID
                        Dim s As Integer = cmd.ScalarInt32(0)

                        ' Both a missing row and a stored 0 come back as 0 from ScalarInt32(0).
                        ' Both are reported as -1, the same value an exception gives, so callers
                        ' cannot tell these cases apart.
                        If s = 0 Then
                            Return -1
                        Else
                            Return s
                        End If
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return -1
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Zjistuje množství v položce objednávky
        ''' </summary>
        Public Shared ReadOnly Property Quantity(ID As Integer) As Double
            Get
                Using cmd As New SQLCommand
                    Try
                        cmd.CommandText = "SELECT Mnozstvi FROM OBJEDNAVKY_Polozky with (nolock) WHERE ID=" & ID
                        ' Gives 0.0 both for an exception and through the ScalarDouble fallback,
                        ' so a zero does not prove the item exists.
                        Return cmd.ScalarDouble(0.0)
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return 0.0
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Zjistuje dodavatelskou skupinu podle ID polozky objednavky
        ''' </summary>
        Public Shared ReadOnly Property IDSkupina(ID As Integer) As Integer
            Get
                Using cmd As New SQLCommand
                    Try
                        cmd.CommandText = "SELECT ID_Produkt FROM OBJEDNAVKY_Polozky with (nolock) WHERE ID=" & ID
                        ' The value returned is the catalog item that
                        ' CatalogItemProduct.IDCatalogItem maps the item's ID_Produkt to. The -1
                        ' comes only from an exception in either step.
                        Dim poz As Integer = cmd.ScalarInt32
                        poz = CatalogItemProduct.IDCatalogItem(poz)
                        Return poz
                    Catch ex As Exception
                        Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod)
                        Return -1
                    End Try
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Reads and writes the item's Neobjednavat column through the shared Values helper,
        ''' passing False as the default in both directions.
        ''' </summary>
        Public Shared Property DoNotOrderItem(ID As Integer) As Boolean
            Get
                Return Values.DBValue_Boolean(ID, TablesForValues.OBJEDNAVKY_Polozky, "Neobjednavat", False)
            End Get
            Set(value As Boolean)
                Values.DBValue_Boolean(ID, TablesForValues.OBJEDNAVKY_Polozky, "Neobjednavat", False) = value
            End Set
        End Property

    End Class

    Public MustInherit Class OrderItemList(Of TOrderItem As IOrderItem, TOrderItemLoadParams)
        Inherits DocumentItemList(Of TOrderItem, TOrderItemLoadParams)

        Protected Sub New()
            MyBase.New()

        End Sub

    End Class

    ''' <summary>
    ''' The IOrder(Of TOrder, TOrderAmount, TOrderItem) constraint ties each order type to its own
    ''' amount and item types, so DocumentList handles matching classes.
    ''' </summary>
    Public MustInherit Class OrderList(Of TOrder As IOrder(Of TOrder, TOrderAmount, TOrderItem), TOrderLoadParams, TOrderAmount As IOrderAmount, TOrderItem As IOrderItem)
        Inherits DocumentList(Of TOrder, TOrderLoadParams, TOrderAmount, TOrderItem)

        Protected Sub New()
            MyBase.New()

        End Sub

    End Class
End Namespace
