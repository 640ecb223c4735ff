Partial Class ICustomerCreditInfo
    Inherits System.Windows.Forms.Control

End Class
