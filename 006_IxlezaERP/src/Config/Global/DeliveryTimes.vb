Imports System.ComponentModel
Imports Ixleza.ERP.Catalogs.Products
Imports Ixleza.ERP.Config.Global.Products

Namespace Config.Global
Namespace Products
''' <summary>
''' Flags that decide what delivery-time grouping takes into account. Keys run from 800011001 to
''' 800011007 in property order. ConsiderPrice, ConsiderReturnNote, ConsiderETA and
''' ConsiderTransport default to True, and the other three default to False.
''' </summary>
Public Class DeliveryTimes
	Inherits Configuration(Of DeliveryTimes)

#Region "Delivery times"
    ''' <summary>
    ''' Browsable(True) keeps the property visible in a PropertyGrid-style editor. DisplayName,
    ''' Category and Description supply its label, group heading and help text, and all seven flags
    ''' share the one category. Every property below follows the same pattern: the getter and setter
    ''' must name the same key, or a value written would not be the one read back.
    ''' </summary>
    <Browsable(True)>
    <DisplayName("Zohlednit cenu zákazníka")>
    <Category("Dodací časy")>
    <Description("Dodací čas při seskupování vezme v úvahu prodejní cenu zákazníka.")>
    Public Property ConsiderPrice As Boolean
        Get
            ' The second argument is the fallback the summary calls the default, so price counts
            ' in grouping until False is stored under 800011001.
            Return GetValueBoolean(800011001, True)
        End Get
        Set
            ' The setter hands Value to the store unchecked, so either Boolean is accepted and
            ' simply replaces what was there.
            SetValueBoolean(800011001, Value)
        End Set
    End Property


    ''' <summary>
    ''' This is the only flag in the class marked ConfigurableByBranch.
    ''' </summary>
    <Browsable(True)>
    <ConfigurableByBranch>
    <DisplayName("Zohlednit info ovrácení zboží")>
    <Category("Dodací časy")>
    <Description("Dodací čas při seskupování vezme v úvahu zda má položka dodavatele informaci o vracení zboží.")>
    Public Property ConsiderReturnNote As Boolean
        Get
            ' The same key, 800011002, appears in both accessors. The branch attribute above does
            ' not change how the value is read or written here.
            Return GetValueBoolean(800011002, True)
        End Get
        Set
            SetValueBoolean(800011002, Value)
        End Set
    End Property

    <Browsable(True)>
    <DisplayName("Zohlednit očekávaný čas dodání")>
    <Category("Dodací časy")>
    <Description("Dodací čas při seskupování vezme v úvahu očekávaný čas dodání.")>
    Public Property ConsiderETA As Boolean
        Get
            ' With True as fallback, the expected delivery time takes part in grouping unless
            ' someone stores False under 800011003.
            Return GetValueBoolean(800011003, True)
        End Get
        Set
            SetValueBoolean(800011003, Value)
        End Set
    End Property

    <Browsable(True)>
    <DisplayName("Zohlednit limitní čas objednávky")>
    <Category("Dodací časy")>
    <Description("Dodací čas při seskupování vezme v úvahu limitní čas odeslání objednávky.")>
    Public Property ConsiderOrderTreshold As Boolean
        Get
            ' Unlike the expected delivery time just above, the order cut-off time is off by
            ' default.
            Return GetValueBoolean(800011004, False)
        End Get
        Set
            ' Writing False here only restores the same result as the fallback, since an unset key
            ' already reads as False.
            SetValueBoolean(800011004, Value)
        End Set
    End Property

    <Browsable(True)>
    <DisplayName("Zohlednit dopravu")>
    <Category("Dodací časy")>
    <Description("Dodací čas při seskupování vezme v úvahu navrženou nejrychlejší dopravu k zákazníkovi.")>
    Public Property ConsiderTransport As Boolean
        Get
            ' Transport is the last flag that is on when nothing is stored; the two after it fall
            ' back to False.
            Return GetValueBoolean(800011005, True)
        End Get
        Set
            SetValueBoolean(800011005, Value)
        End Set
    End Property

    <Browsable(True)>
    <DisplayName("Zohlednit čas osobního odběru")>
    <Category("Dodací časy")>
    <Description("Dodací čas při seskupování vezme v úvahu možné časy osobního odběru.")>
    Public Property ConsiderPersonalPickup As Boolean
        Get
            ' Personal pickup times stay out of grouping unless True is stored under 800011006.
            Return GetValueBoolean(800011006, False)
        End Get
        Set
            SetValueBoolean(800011006, Value)
        End Set
    End Property

    <Browsable(True)>
    <DisplayName("Zohlednit zpětný bonus")>
    <Category("Dodací časy")>
    <Description("Dodací čas při seskupování vezme v úvahu zda je u položky k dispozici zpětný bonus.")>
    Public Property ConsiderCashBack As Boolean
        Get
            ' Cashback availability also falls back to False, the third flag in the class to do
            ' so.
            Return GetValueBoolean(800011007, False)
        End Get
        Set
            ' Keys rise by one per property in declaration order, so the next flag in this
            ' sequence would take 800011008.
            SetValueBoolean(800011007, Value)
        End Set
    End Property

#End Region


End Class
End Namespace
End Namespace
