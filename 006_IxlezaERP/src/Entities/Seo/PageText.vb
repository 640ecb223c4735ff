' Serializable containers hold SEO settings for each site section: one tag class with shop,
' company and contact values, and page classes that nest one settings object per page kind. Every
' nested property is created with New, so a freshly constructed tree has no Nothing branches and
' can be walked straight away. The year, day and month tags are computed from the clock at each
' read rather than stored. Binary serialization covers the whole object graph, so any type added
' as a member must also be marked Serializable.
Imports Ixleza.ERP.BusinessModels

Namespace Entities.Seo

    ''' <summary>
    ''' Each numbered pair, such as Email and Email2, holds two independent strings, and the class
    ''' neither links nor validates them.
    ''' </summary>
    <Serializable()> Public Class CurrentLanguageTags

        Property Eshop As String
        Property Company As String
        Property Sep As String
        Property Sep2 As String
        Property Email As String
        Property Email2 As String
        Property Phone As String
        Property Phone2 As String
        Property Street As String
        Property Street2 As String
        Property Address As String
        Property Address2 As String
        Property City As String
        Property City2 As String
        Property ZipCode As String
        Property Region As String
        Property Region2 As String

        ''' <summary>
        ''' The value has no backing field, so it is read from the local clock (Date.Now) on every
        ''' access and is not carried in a serialized copy.
        ''' </summary>
        ReadOnly Property CurrentYear As String
            Get
                Return Date.Now.Year.ToString()
            End Get
        End Property

        ReadOnly Property CurrentDay As String
            Get
                Return Date.Now.Day.ToString()
            End Get
        End Property

        ReadOnly Property CurrentMonth As String
            Get
                Return Date.Now.Month.ToString()
            End Get
        End Property

        ''' <summary>
        ''' Unlike the computed date tags, this one is stored: it stays Nothing until assigned and
        ''' keeps its value through serialization.
        ''' </summary>
        Public Property CurrentMonthName As String

        ''' <summary>
        ''' It is created up front so callers can set custom variables without checking for Nothing.
        ''' </summary>
        Property CustomVariable As New CurrentLanguageCustomVariable

    End Class

    <Serializable()> Public Class UniversalPartsPage

        Property Home As New Home
        Property ConstructionGroup As New ConstructionGroup
        Property ProductDetail As New ProductDetail

    End Class

    <Serializable()> Public Class TecDocPage

        Property PersonalVehicle As New TecDocPersonalVehiclePage
        Property ReverseTree As New ReverseTreePage
        Property CommercialVehicle As New TecDocCommercialVehiclePage
        Property Motorcycle As New TecDocMotorCyclePage

    End Class

    ''' <summary>
    ''' Every level here uses the generic SeoObject, whereas the vehicle page classes use a
    ''' dedicated type for each level.
    ''' </summary>
    <Serializable()> Public Class ReverseTreePage

        Property Manufacturer As New SeoObject
        Property Model As New SeoObject
        Property Engine As New SeoObject
        Property ConstructionGroup As New SeoObject
        Property Products As New SeoObject

    End Class

    <Serializable()> Public Class TecDocPersonalVehiclePage

        Property Manufacturer As New Manufacturer
        Property Model As New Model
        Property Engine As New Engine
        Property ConstructionGroup As New ConstructionGroup
        Property Products As New Products
        Property ProductDetail As New ProductDetail

    End Class

    ''' <summary>
    ''' The members mirror the personal vehicle page, but each instance builds its own objects, so
    ''' settings made here never affect that page.
    ''' </summary>
    <Serializable()> Public Class TecDocCommercialVehiclePage

        Property Manufacturer As New Manufacturer
        Property Model As New Model
        Property Engine As New Engine
        Property ConstructionGroup As New ConstructionGroup
        Property Products As New Products
        Property ProductDetail As New ProductDetail

    End Class

    <Serializable()> Public Class TecDocMotorCyclePage

        Property Manufacturer As New Manufacturer
        Property Model As New Model
        Property Engine As New Engine
        Property ConstructionGroup As New ConstructionGroup
        Property Products As New Products
        Property ProductDetail As New ProductDetail

    End Class

    <Serializable>
    Public Class SearchClass

        Property ProductDetail As New ProductDetail
        Property Product As New Products

    End Class

    <Serializable>
    Public Class Action

        Property ProductDetail As New ProductDetail
        Property ActionDetail As New ActionDetail

    End Class

    <Serializable>
    Public Class Blog

        Property Home As New Home
        Property Category As New Category
        Property Post As New Post

    End Class


End Namespace
