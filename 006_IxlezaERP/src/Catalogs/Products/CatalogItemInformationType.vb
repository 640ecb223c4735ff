' Lists item details with Czech Description text. For every member from 0 upward, the {n} at the
' start of its Description equals the member's own value, for example {22} on WeightValue = 22.
' CustomText (-2) and _NA (-1) carry no {n}.
Imports System.ComponentModel

Namespace Catalogs.Products
''' <summary>
''' DefaultValue(-1) names _NA for designers as metadata only. A variable left unset still holds 0,
''' which is CatalogCode.
''' </summary>
<DefaultValue(-1)>
Public Enum CatalogItemInformationType
    <Description("Vlastní text (podpora .NET String.Format)")>
    CustomText = -2

    <Description("Prázdné")>
    _NA = -1

    <Description("{0}: Katalogové číslo")>
    CatalogCode = 0

    <Description("{1}: Výrobce")>
    BrandName = 1

    <Description("{2}: Katalogové číslo a Výrobce")>
    CatalogCodeAndBrandName = 2

    <Description("{3}: Hlavní OE číslo")>
    MainOENumber = 3

    <Description("{4}: Hlavní čárový kód")>
    MainBarcode = 4

    <Description("{5}: Váha")>
    Weight = 5

    <Description("{6}: Identifikátory")>
    Identificators = 6

    <Description("{7}: Název")>
    Name = 7

    <Description("{8}: Násobek odběrového množství")>
    MultiplyOrderQuantity = 8

    <Description("{9}: Množství v balení")>
    QuantityInPackage = 9

    <Description("{10}: Minimum a maximum")>
    MinMax = 10

    <Description("{11}: Malobchodní cena")>
    RetailPrice = 11

    <Description("{12}: MJ základní")>
    UnitOfMeasureBasic = 12

    <Description("{13}: MJ pro nákup")>
    UnitOfMeasurePurchase = 13

    <Description("{14}: MJ pro prodej")>
    UnitOfMeasureSell = 14

    <Description("{15}: Název 2")>
    Name2 = 15

    <Description("{16}: Název 3")>
    Name3 = 16

    <Description("{17}: Popis")>
    Description = 17

    <Description("{18}: Prodávat jako sadu")>
    SellAsSet = 18

    ''' <summary>
    ''' WeightValue is declared before 19 to 21, but Enum.GetValues orders by unsigned value, so it
    ''' comes after IdentificatorC, and -2 and -1 come last.
    ''' </summary>
    <Description("{22}: Váha - hodnota")>
    WeightValue = 22

    <Description("{19}: Identifikátor A")>
    IdentificatorA = 19

    <Description("{20}: Identifikátor B")>
    IdentificatorB = 20

    <Description("{21}: Identifikátor C")>
    IdentificatorC = 21

    <Description("{23}: Násobek odběrového množství - hodnota")>
    MultiplyOrderQuantityValue = 23

    <Description("{24}: Množství v balení")>
    QuantityInPackageValue = 24

    <Description("{25}: Minimum")>
    MinValue = 25

    <Description("{26}: Maximum")>
    MaxValue = 26

    <Description("{27}: Malobchodní cena - hodnota")>
    RetailPriceValue = 27
End Enum
End Namespace
