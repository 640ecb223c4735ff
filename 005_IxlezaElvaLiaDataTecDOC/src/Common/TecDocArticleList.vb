' Base for article lists: it stores the parameters and resolves the Client for their context from
' Manager.Clients, while ParallelList keys the articles by integer ID.
Imports Ixleza.ElvaLia.Catalogs

Namespace Common

    <System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
    Public MustInherit Class TecDocArticleList(Of TParams As ParamsBase)
        Inherits General.ParallelList(Of Integer, Articles.Article)

        Property Options As TParams

        Public Sub New(Options As TParams)
            Me.Options = Options
        End Sub
        Protected ReadOnly Property Client As Client
            Get
                ' Options must be set, since its Context selects the client.
                Return Client(Options.Context)
            End Get
        End Property

        Protected ReadOnly Property Client(Context As String) As Client
            Get
                ' An unknown context throws instead of returning Nothing, so a missing
                ' configuration shows up on first use.
                If Manager.Clients.ContainsKey(Context) Then
                    Return Manager.Clients.Item(Context)
                Else
                    Throw New Exception("TecDoc service not configured")
                End If
            End Get
        End Property

    End Class

End Namespace
