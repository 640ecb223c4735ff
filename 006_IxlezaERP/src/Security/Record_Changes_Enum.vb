' Codes that describe record changes: the kind of change, how a changed value is formatted, which
' property changed and which record type it belongs to.
Namespace Security
    Public Enum RecordChangeTypes
        ''' <summary>
        ''' _NA is -12 here, not -1 as in the other enums of this file.
        ''' </summary>
        _NA = -12
        CHANGE_VALUE = 1
        Edit = 2
        Delete = 3
    End Enum

    Public Enum RecordChangeValueFormat
        _NA = -1
        Currency = 1
        NumberDecimal
        NumberInteger
        Text
    End Enum

    Public Enum RecordChangeValueType
        _NA = -1
        ChangePrice = 1
        ChangeQty
        ChangeName
        ChangeDesc
        ChangeCode
        ''' <summary>
        ''' Groups are spaced by tens: ChangeCustomer = 10 and ChangeRecipinet = 11, then 20, then
        ''' 30 and 31, then 50.
        ''' </summary>
        ChangeCustomer = 10
        ChangeRecipinet
        ChangeSupplier = 20
        ChangeType = 30
        ChangeKind
        ChangeOther = 50
    End Enum

    Public Enum RecordTypes
        _NA = -1
        ORDER_SUPPLIER = 1
        ORDER_SUPPLIER_ITEM = 2
        ORDER_CUSTOMER = 4
        ORDER_CUSTOMER_ITEM = 5
        INVOICE = 10
        INVOICE_ITEM = 11
        DELIVERY = 13
        DELIVERY_ITEM = 14
        OFFER = 16
        OFFER_ITEM = 17
        WAREHOUSE_RECEIPT_OF_GOODS = 19
        Contact = 30
        INTRASTAT_CODE_TABLE = 40
        PAYMENT_Document = 50
        PRODUCE = 100
        PERIOD_LOCK = 1000
    End Enum
End Namespace
