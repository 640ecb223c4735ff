Namespace Transportation.PackingLabels
    ''' <summary>
    ''' The UI a Manifest is given through UIBase.InjectUI; Manifest calls none of it yet.
    ''' </summary>
    Public Interface IManifest
    End Interface
End Namespace
