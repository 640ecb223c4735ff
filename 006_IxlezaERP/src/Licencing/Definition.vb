Imports System
Imports System.ComponentModel
Imports Ixleza.ERP.Config

Namespace Licencing

    ''' <summary>
    ''' EditorBrowsable Never hides this class from IntelliSense. It only groups the nested
    ''' configuration types below.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Class Definition

#Region "Types"
        ''' <summary>
        ''' Flags for one module. Both start False until they are set or loaded.
        ''' </summary>
        Public Class ModulInfo : Inherits ConfigurationBase
            Public Property UserCountDependence As Boolean = False
            Public Property AccessAllowed As Boolean = False
        End Class

        ''' <summary>
        ''' Unlike the other nested types, this class does not inherit ConfigurationBase.
        ''' </summary>
        Public Class UserLimitation
            ''' <summary>
            ''' Maximální počet uživatel, můžou se s tímto účtem přihlásit k systému.
            ''' *** Aktuálně se nepoužívá
            ''' </summary>
            Public Property UsersUnique As Int32 = -1
            ''' <summary>
            ''' Maximální počet uživatel, kteří  můžou pracovat s licenci.
            ''' *** Aktuálně se nepoužívá
            ''' </summary>
            Public Property UsersTotal As Int32 = -1
            ''' <summary>
            ''' Indikuje zda se licence omezuje kóauzivatele.
            ''' </summary>
            Public Property UserCountRestricted As Boolean = False
        End Class

        ''' <summary>
        ''' Groups the flags of three server modules. Each property starts with its own ModulInfo,
        ''' so none is Nothing on a new instance.
        ''' </summary>
        Public Class ServerSide : Inherits ConfigurationBase
            ''' <summary>
            ''' Every ModulInfo property in ServerSide and ClientSide carries this converter
            ''' attribute, so a new module property needs it too to be handled alike.
            ''' </summary>
            <CustomConverter(CustomConverters.ExpandableClassConverter)>
            Public Property PrintServer As New ModulInfo
            <CustomConverter(CustomConverters.ExpandableClassConverter)>
            Public Property PhoneServer As New ModulInfo
            <CustomConverter(CustomConverters.ExpandableClassConverter)>
            Public Property CallRecordServer As New ModulInfo
        End Class

        ''' <summary>
        ''' Client counterpart with eight modules, each initialised with its own ModulInfo in the
        ''' same way as ServerSide.
        ''' </summary>
        Public Class ClientSide : Inherits ConfigurationBase
            <CustomConverter(CustomConverters.ExpandableClassConverter)>
            Public Property TecDoc As New ModulInfo
            <CustomConverter(CustomConverters.ExpandableClassConverter)>
            Public Property Cross As New ModulInfo
            <CustomConverter(CustomConverters.ExpandableClassConverter)>
            Public Property Ucetnictvi_Majetek As New ModulInfo
            <CustomConverter(CustomConverters.ExpandableClassConverter)>
            Public Property Dochazka As New ModulInfo
            <CustomConverter(CustomConverters.ExpandableClassConverter)>
            Public Property Personalistika As New ModulInfo
            <CustomConverter(CustomConverters.ExpandableClassConverter)>
            Public Property SpravceSkladu As New ModulInfo
            <CustomConverter(CustomConverters.ExpandableClassConverter)>
            Public Property AdvancedComparator As New ModulInfo
            <CustomConverter(CustomConverters.ExpandableClassConverter)>
            Public Property AdvancedReporting As New ModulInfo
        End Class

#End Region

    End Class

End Namespace
