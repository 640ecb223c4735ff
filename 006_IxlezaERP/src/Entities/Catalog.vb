Namespace Entities
''' <summary>
''' Type has no member with value 0: _NA is -1 and the rest start at 1, so an unassigned Type
''' matches no named member. Availabilities defaults to Disabled.
''' </summary>
Public Class Catalog
#Region "Types"
    ''' <summary>
    ''' Catalog availability
    ''' </summary>
    Public Enum Availabilities

        ''' <summary>
        ''' Disabled
        ''' </summary>
        Disabled = 0

        ''' <summary>
        ''' Enabled
        ''' </summary>
        Enabled = 1

        ''' <summary>
        ''' Temporarily unavailable
        ''' </summary>
        TemporarilyUnavailable = 2
    End Enum

    ''' <summary>
    ''' Catalog type
    ''' </summary>
    Public Enum Type
        ''' <summary>
        ''' Not available
        ''' </summary>
        _NA = -1

        ''' <summary>
        ''' Search results
        ''' </summary>
        [Search] = 1

        ''' <summary>
        ''' Tecdoc supplier, sorted by product groups.
        ''' </summary>
        TecDoc = 2

        ''' <summary>
        ''' Universal parts supplier.
        ''' </summary>
        UniversalParts = 3

        ''' <summary>
        ''' Laximo supplier.
        ''' </summary>
        Laximo = 4

        ''' <summary>
        ''' List of sale products
        ''' </summary>
        Sale = 5

        ''' <summary>
        ''' List of compared products
        ''' </summary>
        Compare = 6

        ''' <summary>
        ''' List of Allstar products (associations)
        ''' </summary>
        Allstar = 7

        ''' <summary>
        ''' Detail of product
        ''' </summary>
        ProductDetail = 8

        ''' <summary>
        ''' Detail of action
        ''' </summary>
        ActionDetail = 9

        ''' <summary>
        ''' Levam supplier.
        ''' </summary>
        Levam = 10

        ''' <summary>
        ''' List of reversed tecdoc tree.
        ''' </summary>
        ReverseTecDocTree = 11
    End Enum

#End Region
End Class
End Namespace
