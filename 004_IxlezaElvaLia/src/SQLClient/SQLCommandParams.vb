' Carries the settings a command needs for its connection: the connection string, the pooling flag
' and the data source. RemoveComments is not set by the constructor and stays True unless changed.
Namespace SQLClient
    Public Class SQLCommandParams
        Public Sub New(ConnectionString As String, Pooling As Boolean, MainSource As DataSourceType)
            Me.ConnectionString = ConnectionString
            Me.Pooling = Pooling
            Me.MainSource = MainSource
        End Sub


        Public Property ConnectionString As String = ""
        Public Property Pooling As Boolean = True
        Public Property MainSource As DataSourceType = DataSourceType.Primary
        Public Property RemoveComments As Boolean = True
    End Class
End Namespace
