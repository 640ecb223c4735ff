Namespace Entities
''' <summary>
''' Nobody has the value 0, so an unassigned Availabilities value means the payment method is
''' disabled.
''' </summary>
Public Class PaymentMethod
#Region "Types"

	''' <summary>
	''' Enumeration of Payment method availabilities
	''' </summary>
	Public Enum Availabilities
		''' <summary>
		''' No-one - the payment method is disabled.
		''' </summary>
		Nobody = 0
		''' <summary>
		''' Only registered users - only logged users can order with enabled payment method.
		''' </summary>
		RegisteredOnly = 1
		''' <summary>
		''' Everyone - all users can order with enabled payment method.
		''' </summary>
		All = 2
		''' <summary>
		''' Customer pricing rule must be made.
		''' </summary>
		CustomerRule = 3
	End Enum

#End Region
End Class

End Namespace
