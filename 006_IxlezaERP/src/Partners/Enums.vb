' Declares partner enums for contact kinds, partner data sections, bonus-point mode, customer
' pricing mode and verification level.
Imports System.ComponentModel
Namespace Partners

    Public Enum ContactBaseTypes

        _none = -1

        ''' <summary>
        ''' Other and _none are both -1, so they compare equal, and ToString of -1 may yield either
        ''' name.
        ''' </summary>
        Other = -1

        Phone = 421
        Fax = 422
        Mobil = 423
        Email = 424
        WebAddress = 426

    End Enum

    Public Enum PartnerData

        ''' <summary>
        ''' Values are implicit, 0 to 13 in declaration order, so inserting a member renumbers every
        ''' member after it.
        ''' </summary>
        BankAccounts
        Subsidiaries
        Persons
        Warnings

        CRMActivities
        CRMRecords
        Documents
        Notes

        OrderingMode

        Prices
        PaymentOptions
        Licences
        BonusProgram
        TransportSetting

    End Enum


    Public Enum BonusPointsTypes
        <Description("(není)")> _NA = -1
        <Description("Vypnuto")> Disabled = 0
        <Description("Systémové")> UseSystem = 1
        <Description("Profil")> UseProfil = 2
    End Enum


    Public Enum CenovyRezimZakaznika

        Rabat_z_MOC = 0
        Marze_k_NC = 1

    End Enum

    Public Enum VerificationLevel

        <Description("0 - Bez prověření")> NoVerification = 0
        ''' <summary>
        ''' Only NoVerification has an explicit value; the rest count up from it, so Basic is 1 and
        ''' Highest is 7, matching the description prefixes.
        ''' </summary>
        <Description("1 - Základní prověření")> Basic
        <Description("2 - Veřejné citlivé informace")> PublicSensitive
        <Description("3 - Firemní citlivé informace")> CompanySensitive
        <Description("4 - Tajné informace")> Confidential
        <Description("5 - Přísně tajné informace")> TopSecret
        <Description("6 - Strategické informace")> Strategic
        <Description("7 - Nejvyšší prověření")> Highest

    End Enum

End Namespace
