' Describes an order request: a list of catalog items with quantities and short per-item notes,
' plus order-level options. Each option's initializer matches its DefaultValue attribute.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Ixleza.Core.API.Catalogs

Namespace Orders
    Public Class Request
        Inherits API.Request

        ''' <summary>
        ''' Required only rules out Nothing, so a list with zero items still passes it.
        ''' </summary>
        <Required>
        <MinCount(1)>
        Public Property Items As New List(Of RequestItem)

        ''' <summary>
        ''' DefaultValue does not assign anything; the initializer does, so any default must be
        ''' changed in both places on each option below.
        ''' </summary>
        <DefaultValue(OrderType.General)>
        Public Property OrderType As OrderType = OrderType.General

        <DefaultValue(CatalogItemSearchTarget.CodeMain)>
        Public Property SearchTarget As CatalogItemSearchTarget = CatalogItemSearchTarget.CodeMain

        <DefaultValue(True)>
        Public Property KeepBackOrder As Boolean = True

        <DefaultValue(False)>
        Public Property SeparatedDocument As Boolean = False

        <DefaultValue(False)>
        Public Property WaitNextOrder As Boolean = False

        <DefaultValue("")>
        <MaxLength(500)>
        Public Property UserNote As String = ""

        <DefaultValue("")>
        <MaxLength(75)>
        Public Property UserOrder As String = ""

        <DefaultValue(False)>
        Public Property ConfirmOptionalPromotionItems As Boolean = False

    End Class

    Public Class RequestItem
        Inherits Catalogs.RequestItem

        ''' <summary>
        ''' Required never fails on a Double because a value type cannot be Nothing, so a Qty of
        ''' zero passes this check.
        ''' </summary>
        <Required>
        Public Property Qty As Double = 0

        <MaxLength(45)>
        Public Property Info1 As String = ""

        <MaxLength(45)>
        Public Property Info2 As String = ""

        <MaxLength(45)>
        Public Property Info3 As String = ""

    End Class

End Namespace
