' In SortingFields, general is -1. SortingDirection uses implicit values: Ascending is 0 and
' Descending is 1.
Namespace Catalogs
Public Enum SortingFields

    general = -1
    Code = 1
    Brand = 2
    Name = 3
    Availability = 4
    Price = 5
    AvailabilityAndPrice = 6
End Enum
Public Enum SortingDirection
    Ascending
    Descending
End Enum
End Namespace
