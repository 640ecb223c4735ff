' Exposes two supplier-order settings through the Configuration(Of SupplierOrder) base. Each one
' is read and written as an integer under its own numeric key, with 0 as the default, and enum
' values are converted implicitly to and from that integer.
Imports System.ComponentModel

Namespace Config.Global.Orders
Public Class SupplierOrder
  Inherits Configuration(Of SupplierOrder)

  <DisplayName("Auto close order items options"), Category("System behavior")>
  Public Property AutoCloseOrderItemsLimitation As AutoCloseOrderOptions
    Get
      Return GetValueInteger(6009090054L, 0)
    End Get
    Set(value As AutoCloseOrderOptions)
      SetValueInteger(6009090054L, value)
    End Set
  End Property

  Private iOrderClosing As OrderClosingTypes = OrderClosingTypes._Base

  <DisplayName("Order management"), Category("System behavior")>
  Public Property OrderClosing As OrderClosingTypes
    Get
      Return GetValueInteger(11559901L, 0)
    End Get
    Set(value As OrderClosingTypes)
      SetValueInteger(11559901L, value)
    End Set
  End Property

End Class
End Namespace
