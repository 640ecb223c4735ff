''' <summary>
''' Holds one shared, writable folder path setting for the whole application.
''' </summary>
Public Class Settings

#Region "Infragistics UltimateToolbars. Ribbon Control"
    Public Shared Property CKEditorServerFolder() As String = ""

#End Region

End Class
