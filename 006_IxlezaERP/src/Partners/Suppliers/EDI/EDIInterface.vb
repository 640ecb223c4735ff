Imports System.Reflection
Imports Ixleza.ERP.Docs
Imports Ixleza.ERP.Partners.Suppliers.EDI.Config
Imports Ixleza.ERP.Products
Imports Ixleza.ERP.Sales.Orders

Namespace Partners.Suppliers.EDI
''' <summary>
''' Declares capability flags for the fields of E_EDIInterface, read through reflection.
''' Utils.EDIInfo looks up the field named by a value, returns the attached attribute, or falls back
''' to a record with every flag off.
''' </summary>
<System.ComponentModel.Browsable(True)>
<AttributeUsage(AttributeTargets.Field)>
Public Class EDIInfoAttribute
    Inherits Attribute

    ''' <summary>
    ''' Both constructors assign every backing field, so these initializer values are always
    ''' overwritten.
    ''' </summary>
    Public ReadOnly Property EDIName As String = ""
    Public ReadOnly Property OrdersAllowed As Boolean = True
    Public ReadOnly Property DownloadDocsAllowed As Boolean = True
    Public ReadOnly Property OnlineStatesAllowed As Boolean = True
    Public ReadOnly Property StockSupport As Boolean = False
    Public ReadOnly Property DeliveryAddressSupport As Boolean = False

    ''' <summary>
    ''' Copies every capability flag from an existing attribute.
    ''' </summary>
    Public Sub New(Info As EDIInfoAttribute)
        _EDIName = Info.EDIName
        _OrdersAllowed = Info.OrdersAllowed
        _DownloadDocsAllowed = Info.DownloadDocsAllowed
        _OnlineStatesAllowed = Info.OnlineStatesAllowed
        _StockSupport = Info.StockSupport
        _DeliveryAddressSupport = Info.DeliveryAddressSupport
    End Sub

    ''' <summary>
    ''' Six positional arguments in the order the properties are declared, as written when the
    ''' attribute decorates a field.
    ''' </summary>
    Public Sub New(EDIName As String, OrdersAllowed As Boolean, DownloadDocsAllowed As Boolean, OnlineStatesAllowed As Boolean, StockSupport As Boolean, DeliveryAddressSupport As Boolean)
        _EDIName = EDIName
        _OrdersAllowed = OrdersAllowed
        _DownloadDocsAllowed = DownloadDocsAllowed
        _OnlineStatesAllowed = OnlineStatesAllowed
        _StockSupport = StockSupport
        _DeliveryAddressSupport = DeliveryAddressSupport
    End Sub

End Class

Public Class Utils

    ''' <summary>
    ''' A value that maps to no field name, such as an undefined number whose text is just digits,
    ''' takes the fallback path below.
    ''' </summary>
    Public Shared ReadOnly Property EDIInfo(ID As E_EDIInterface) As EDIInfoAttribute
        Get
            ' ID must be a named member, otherwise GetField finds no field.
            Dim fieldInfo As FieldInfo = GetType(E_EDIInterface).GetField(ID.ToString())
            ' The If short-circuits on a missing field; GetCustomAttribute yields Nothing when the
            ' field carries no EDIInfoAttribute.
            Dim EDIAttribute As EDIInfoAttribute =
                If(fieldInfo Is Nothing, Nothing, DirectCast(fieldInfo.GetCustomAttribute(GetType(EDIInfoAttribute)), EDIInfoAttribute))
            If EDIAttribute IsNot Nothing Then
                Return EDIAttribute
            Else
                ' A member without the attribute reports no name and no capabilities, not even
                ' orders, which otherwise default to allowed.
                Return New EDIInfoAttribute("", False, False, False, False, False)
            End If

        End Get
    End Property

End Class

End Namespace
