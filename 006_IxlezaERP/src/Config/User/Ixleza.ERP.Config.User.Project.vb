' Holds one per-user project interface flag, stored under setting ID 100071001 through the
' inherited boolean helpers, with a default of False.
Namespace Config.User
    Public Class Project
        Inherits Ixleza.ERP.Config.ConfigurationUser(Of Project)

        <System.ComponentModel.DisplayName("Rozbalovat seskupené řádky")>
        <System.ComponentModel.Category("Uživatelské prostředí")>
        Public Property GroupByRowsExpanded As Boolean
            Get
                Return Me.GetValueBoolean(100071001, False)
            End Get
            Set(value As Boolean)
                Me.SetValueBoolean(100071001, value)
            End Set
        End Property

    End Class
End Namespace
