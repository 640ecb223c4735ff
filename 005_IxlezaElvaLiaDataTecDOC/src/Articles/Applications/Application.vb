' Holds one vehicle or engine that an article is linked to, as ApplicationList builds it from
' either the online service or the offline database. Unset IDs stay -1, text fields stay empty and
' power values stay 0.
Imports Ixleza.ElvaLia.Catalogs.TecDOC

Namespace Articles.Applications

    Public Class Application 

#Region " Constructors "

        Public Sub New()

        End Sub

#End Region

#Region " Properties "

        Public Property TypeID As Integer = -1
        Public Property ManuID As Integer = -1
        Public Property ModelID As Integer = -1
        Public Property EngineID As Integer = -1
        Public Property TypeName As String = ""
        Public Property ManuName As String = ""
        Public Property ModelName As String = ""
        Public Property EngineName As String = ""
        Public Property EngineCode As String = ""
        Public Property YearFrom As String = ""
        Public Property YearTo As String = ""
        Public Property PowerKw As Integer = 0
        Public Property PowerHP As Integer = 0
        ''' <summary>
        ''' Online, this is set from the target type being queried; offline, it comes from the
        ''' model's pkw flag. It stays NA until one of them fills it.
        ''' </summary>
        Public Property TargetType As TecDocTargetType = TecDocTargetType.NA

#End Region

    End Class

End Namespace
