Namespace Entities
''' <summary>
''' The named baskets of one customer (IConnector.GetBaskets / AddNewBasket / SetSelectedBasket / RemoveBasket).
''' No caller reads a member of it yet.
''' </summary>
<Serializable()>
Public Class Baskets
End Class
End Namespace
