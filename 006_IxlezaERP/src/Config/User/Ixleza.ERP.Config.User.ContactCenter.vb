' Per-user contact centre settings, each exposed as a property mapped to a fixed numeric setting
' ID. Values are read and written through the inherited GetValue and SetValue helpers, with a
' default supplied on every read. The System.ComponentModel attributes give the display name,
' category and visibility for showing the settings in a property grid. The enums carry Czech
' display texts in Description attributes. Every access goes straight to the base class, and this
' class caches nothing.
Namespace Config.User
    Public Class ContactCenter
        Inherits Ixleza.ERP.Config.ConfigurationUser(Of ContactCenter)

        ''' <summary>
        ''' Stored as its integer value; 0 (_original) is the default passed when reading.
        ''' </summary>
        Enum ContactCenterVersions
            <System.ComponentModel.Description("Základní")> _original = 0
            <System.ComponentModel.Description("Verze 2.0")> _V2 = 1
        End Enum

        ''' <summary>
        ''' Numbering starts at 1, so a stored 0 is not a member. The read default is LastOnly (2).
        ''' </summary>
        Public Enum HistoryModes
            <System.ComponentModel.Description("Ukládat vše")> All = 1
            <System.ComponentModel.Description("Ukládat jen nejnovější")> LastOnly = 2
        End Enum

        ''' <summary>
        ''' Shared by BasketItemMargin and SupplierSelectionMargin, which are stored under separate
        ''' IDs. The value -1 (_Default) is the read default for both.
        ''' </summary>
        Public Enum BasketItemMarginValueType
            <System.ComponentModel.Description("(výchozí nastavení)")> _Default = -1
            <System.ComponentModel.Description("Obchodní marže")> ProfitMargin = 1
            <System.ComponentModel.Description("Obchodní přirážka")> TradingMargin = 2
        End Enum


        <System.ComponentModel.DisplayName("Verze kontaktního centra")>
        <System.ComponentModel.Category("Kontaktní centrum")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <System.ComponentModel.ReadOnly(False)>
        <System.ComponentModel.Browsable(True)>
        Public Property ContactCenterVersion As ContactCenterVersions
            Get
                ' The integer is converted to the enum without range checking, so a stored number
                ' outside the enum comes back as that number.
                Return Me.GetValueInteger(100050051, ContactCenterVersions._original)
            End Get
            Set(value As ContactCenterVersions)
                Me.SetValueInteger(100050051, value)
            End Set
        End Property

        <System.ComponentModel.DisplayName("Režim call-centra")>
        <System.ComponentModel.Category("Kontaktní centrum")>
        <System.ComponentModel.Description("")>
        <System.ComponentModel.Browsable(True)>
        Public Property CallCenterEnabled As Boolean
            Get
                Return Me.GetValueBoolean(979920791, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(979920791, value)
            End Set
        End Property

        <System.ComponentModel.DisplayName("Nové kontaktní centrum pro každého zákazníka")>
        <System.ComponentModel.Category("Kontaktní centrum")>
        <System.ComponentModel.Description("")>
        <System.ComponentModel.Browsable(True)>
        Public Property OpenNewCenterForEachCustomer As Boolean
            Get
                ' Defaults to True, unlike the neighbouring call-centre flags, which default to
                ' False.
                Return Me.GetValueBoolean(979920792, True)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(979920792, value)
            End Set
        End Property

        <System.ComponentModel.DisplayName("Zobrazovat tel.hovory pro všechna střediska")>
        <System.ComponentModel.Category("Kontaktní centrum")>
        <System.ComponentModel.Description("")>
        <System.ComponentModel.Browsable(True)>
        Public Property ShowCallsForAllBranches As Boolean
            Get
                Return Me.GetValueBoolean(979920793, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(979920793, value)
            End Set
        End Property

        <System.ComponentModel.DisplayName("Zobrazení marže (položka košíku)")>
        <System.ComponentModel.Category("Položka košíku")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <System.ComponentModel.ReadOnly(False)>
        <System.ComponentModel.Browsable(True)>
        Public Property BasketItemMargin As BasketItemMarginValueType
            Get
                Return Me.GetValueInteger(100061001, BasketItemMarginValueType._Default)
            End Get
            Set(value As BasketItemMarginValueType)
                Me.SetValueInteger(100061001, value)
            End Set
        End Property

        <System.ComponentModel.DisplayName("Zobrazení marže (výběr dodavatele)")>
        <System.ComponentModel.Category("Výběr dodavatele")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <System.ComponentModel.ReadOnly(False)>
        <System.ComponentModel.Browsable(True)>
        Public Property SupplierSelectionMargin As BasketItemMarginValueType
            Get
                Return Me.GetValueInteger(100061002, BasketItemMarginValueType._Default)
            End Get
            Set(value As BasketItemMarginValueType)
                Me.SetValueInteger(100061002, value)
            End Set
        End Property

        <System.ComponentModel.DisplayName("Započítat příplatky do ceny")>
        <System.ComponentModel.Category("Výběr dodavatele")>
        <System.ComponentModel.Description("Zda mají/nemají být započteny ceny příplatků za vratné díly v prodejní ceně")>
        <System.ComponentModel.ReadOnly(False)>
        <System.ComponentModel.Browsable(True)>
        Public Property IncludeSurchargeIntoPrice As Boolean
            Get
                ' Stored inverted: setting 979928892 holds the opposite of this property. With
                ' nothing stored, the default False reads back as True. Setting True stores False,
                ' which reads back as Not False, that is True. The getter and setter must keep
                ' both negations together.
                Return Not Me.GetValueBoolean(979928892, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(979928892, Not value)
            End Set
        End Property

        <System.ComponentModel.DisplayName("Ukládání historie hledání")>
        <System.ComponentModel.Category("Možnosti historie")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.EnumDescConverter)>
        <System.ComponentModel.ReadOnly(False)>
        <System.ComponentModel.Browsable(True)>
        Public Property HistoryMode As HistoryModes
            Get
                Return Me.GetValueInteger(979928895, HistoryModes.LastOnly)
            End Get
            Set(value As HistoryModes)
                Me.SetValueInteger(979928895, value)
            End Set
        End Property
    End Class
End Namespace
