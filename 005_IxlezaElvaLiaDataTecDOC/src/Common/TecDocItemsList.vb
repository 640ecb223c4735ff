' Base for catalogue item lists whose Options carry a context name. Both Client properties look
' that name up in Manager.Clients on every read, so Manager.InitializeCloud or InitializeOffline
' must register the context first.
Namespace Common
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))>
Public MustInherit Class TecDocItemsList(Of T, TParams As ParamsBase)
    Inherits Ixleza.ElvaLia.General.ParallelList(Of Integer, T)
    Sub New(ByVal Options As TParams)
        Me.Options = Options
    End Sub

    Public Property Options() As TParams
    Protected ReadOnly Property Client() As TecDOC.Client
        Get
            Return Client(Options.Context)
        End Get
    End Property

    ''' <summary>
    ''' The lookup ignores case. An unknown context throws instead of returning Nothing. Derived
    ''' lists can pass a context other than Options.Context.
    ''' </summary>
    Protected ReadOnly Property Client(ByVal Context As String) As TecDOC.Client
        Get
            If Manager.Clients.ContainsKey(Context) Then
                Return Manager.Clients(Context)
            Else
                Throw New Exception("TecDoc service not configured")
            End If
        End Get
    End Property
End Class
End Namespace
