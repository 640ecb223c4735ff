' Ties the base amount's generic load and save helpers to this class's DocumentItem type
' parameter, so callers can load or save without naming the type on every call. The constructor
' stores ID and PriceLevel, and the instance LoadItem and SaveItem pass both on. Construct first,
' then load or save. LoadItems is Shared and works from a list of IDs.
Imports Ixleza.ERP.Documents

Namespace Documents
Partial Public Class DocumentItemAmount(Of DocumentItem)
    Inherits DocumentItemAmount
    ' ----------------------------------------------------------------
    ' ----------------------------------------------------------------
#Region "Constructors"
    ' ----------------------------------------------------------------
    ' ----------------------------------------------------------------
    Public Sub New(ByVal ID As Int32, ByVal PriceLevel As PriceLevels)
        ' The base constructor runs first, so ID and PriceLevel are set only after it returns.
        MyBase.New()
        Me.ID = ID
        Me.PriceLevel = PriceLevel
    End Sub
#End Region
    ' ----------------------------------------------------------------
    ' ----------------------------------------------------------------
#Region "Functions"
    ' ----------------------------------------------------------------
    Public Overloads Sub LoadItem()
        LoadItem(Of DocumentItem)(ID, PriceLevel)
    End Sub
    ' ----------------------------------------------------------------
    Public Overloads Shared Function LoadItems(ByRef IDs As List(Of Integer), PriceLevel As PriceLevels) As List(Of DocumentItemAmount)
        ' IDs is passed ByRef and handed on unchanged, with the type argument fixed to
        ' DocumentItem.
        Return LoadItems(Of DocumentItem)(IDs, PriceLevel)
    End Function
    ' ----------------------------------------------------------------
    ' ----------------------------------------------------------------
    Public Overloads Sub SaveItem()
        SaveItem(Of DocumentItem)(ID, PriceLevel)
    End Sub
    ' ----------------------------------------------------------------
#End Region
End Class
End Namespace
