' Gathers the per-page settings sections into one browsable object, one read-only property per
' page section. Each getter calls the shared Configuration(Of T).Inherit and passes this Page
' instance, so the section is obtained relative to the current object rather than built here. Page
' declares no fields and no setters, so changes are made on the section objects it hands out, not
' on Page itself. Each section carries the ExpandableClassConverter and its own Category, so the
' grid lists the sections as separate groups that can be opened in place.
Imports Ixleza.Core.Configuration
Imports Ixleza.ElvaLia

Namespace Config.Global.Internet
    ''' <summary>
    ''' The same Browsable and ConfigurableByBranch pair sits on the class and on every property, so
    ''' the class and its sections are marked alike for the grid and the configuration layer.
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    <ConfigurableByBranch>
    Public Class Page
        Inherits Configuration(Of Page)

        ''' <summary>
        ''' Home is read-only: the section object comes from Inherit, and a caller can change the
        ''' values inside it but cannot swap in a different Home through Page.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Hlavní stránka")>
        <System.ComponentModel.Category("Home")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Home As Home
            Get
                ' Inherit runs again on every read instead of being cached in a field; whether
                ' repeated reads return the same Home object is decided inside Inherit.
                Return Configuration(Of Home).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Search also has a property called ProductDetail, but there it is of type
        ''' SearchProductDetail; the two names match and the types do not, so settings made in one
        ''' do not show up in the other.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Detail produktu")>
        <System.ComponentModel.Category("Product detail")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ProductDetail As ProductDetail
            Get
                Return Configuration(Of ProductDetail).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Article, like every section here, passes Me as the only argument; the type parameter
        ''' alone decides which section type comes back.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Články")>
        <System.ComponentModel.Category("Article")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Article As Article
            Get
                Return Configuration(Of Article).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Registration and Login sit in separate categories, so the grid keeps them as two groups
        ''' even though both are reached through Page.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Registrační stránka")>
        <System.ComponentModel.Category("Registration")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Registration As Registration
            Get
                Return Configuration(Of Registration).Inherit(Me)
            End Get
        End Property

        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Přihlášovací stránka")>
        <System.ComponentModel.Category("Login")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Login As Login
            Get
                Return Configuration(Of Login).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Contact is one of thirteen sections; adding another one means repeating this pattern of
        ''' attributes, a read-only property, and an Inherit call on the new type.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Kontaktní stránka")>
        <System.ComponentModel.Category("Contact")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Contact As Contact
            Get
                Return Configuration(Of Contact).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Category and DisplayName are independent: the Category text decides the grid group, and
        ''' the DisplayName is the label shown on the row.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Chybová stránka")>
        <System.ComponentModel.Category("Error Page")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property ErrorPage As ErrorPage
            Get
                Return Configuration(Of ErrorPage).Inherit(Me)
            End Get
        End Property

        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Nástěnka")>
        <System.ComponentModel.Category("Dashboard")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Dashboard As Dashboard
            Get
                Return Configuration(Of Dashboard).Inherit(Me)
            End Get
        End Property

        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Informační stránky")>
        <System.ComponentModel.Category("Information")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Information As Information
            Get
                Return Configuration(Of Information).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' Basket, Order, OrderRecapitulation and OrderSend each have their own type and category,
        ''' so each order step is configured separately.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Košík")>
        <System.ComponentModel.Category("Basket")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Basket As Basket
            Get
                Return Configuration(Of Basket).Inherit(Me)
            End Get
        End Property

        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Objednávka")>
        <System.ComponentModel.Category("Order")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property Order As Order
            Get
                Return Configuration(Of Order).Inherit(Me)
            End Get
        End Property

        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Rekapitulace objednávky")>
        <System.ComponentModel.Category("Order Recapitulation")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property OrderRecapitulation As OrderRecapitulation
            Get
                Return Configuration(Of OrderRecapitulation).Inherit(Me)
            End Get
        End Property

        ''' <summary>
        ''' OrderSend is the final property; its category text, "Order Send", is the one category
        ''' here that does not simply repeat its property name.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Děkovací stránka")>
        <System.ComponentModel.Category("Order Send")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property OrderSend As OrderSend
            Get
                Return Configuration(Of OrderSend).Inherit(Me)
            End Get
        End Property
    End Class
End Namespace
