' List takes an account number to find and returns an Integer.
Namespace Accounting
Public Interface IAccounts
    Function List(FindAccount As Integer) As Integer
End Interface
End Namespace
