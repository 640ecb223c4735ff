Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace Catalogs.TecDOC
    Public Enum SearchType
        _NA = -1
        Vehicle = 1
        Code = 2
        KBA = 3
    End Enum

    ''' <summary>
    ''' [Any] needs brackets because Any is a reserved word in Visual Basic.
    ''' </summary>
    Public Enum CodeSearchType
        unknown = -1
        Article = 0
        OE = 1
        Trade = 2
        Comparable = 3
        Replacement = 4
        Replaced = 5
        EAN = 6
        [Any] = 10
        Complete = [Any]
        FullNumber = Article
        DirectNumber = 11
    End Enum


    ''' <summary>
    ''' DataContract with EnumMember serialises members by name, so renaming any member changes the
    ''' serialised form.
    ''' </summary>
    <DataContract>
    Public Enum TecDocTargetType
        <EnumMember>
        NA = -1
        <EnumMember>
        P = 1 ' -značka výrobce je L- katalog L, V - dle VIN, označka výrobce je V L- katalog L, V, 
        ''' <summary>
        ''' The two-digit codes share their first digit with a single-digit member: V and L with P
        ''' (1), and T with O (2).
        ''' </summary>
        <EnumMember>
        V = 11 ' - osobní vozidlo (Car) 
        <EnumMember>
        L = 12 ' -užitkové vozidlo (Truck) 
        <EnumMember>
        O = 2 ' - motocykl 
        <EnumMember>
        T = 21 ' - traktor 
        <EnumMember>
        M = 3 ' - motor nákladního automobilu 
        <EnumMember>
        A = 4 ' - náprava nákladního automobilu 
        <EnumMember>
        K = 5 ' - karoserie nákladního automobilu
        <EnumMember>
        H = 6 ' - brzdy nákladního automobilu 
        ''' <summary>
        ''' Names sent as text (ToString) to the catalogue, so each keeps its own value.
        ''' </summary>
        <EnumMember> PKW = 101
        <EnumMember> LKW = 102
        <EnumMember> EnginePkw = 103
        <EnumMember> Axle = 104
        <EnumMember> VGL = 105
        <EnumMember> vehicles = 106
        <EnumMember> engines = 107
        <EnumMember> CarsAndTrucks = 108
    End Enum

    ''' <summary>
    ''' Declaration order differs from value order: OnLineCloud is 3 and OffLine is 1.
    ''' </summary>
    Public Enum TecDocDataSource
        <Description("On-Line")>
        [Online] = 0
        <Description("On-Line (AMAZON cloud)")>
        OnLineCloud = 3
        <Description("Off-Line")>
        OffLine = 1
    End Enum

    Public Enum CustomTreeNodeType
        folder = 0
        filter = 2
    End Enum

    Public Enum CustomTreeConnectionType
        standard = 0
        shortcut = 2
    End Enum


    Public Enum TecDocFillResultDetailsOptions As Integer
        All = 1
        ConnectedOnly = 2
        NotConnectedOnly = 3
    End Enum

End Namespace
