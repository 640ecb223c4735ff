' Add is overloaded with and without an Integer, and Open takes an Integer ID.
Namespace Accounting
Public Interface IAccount
    Sub Add()
    Sub Add(Account As Integer)
    Sub Open(ID As Integer)
End Interface
End Namespace
