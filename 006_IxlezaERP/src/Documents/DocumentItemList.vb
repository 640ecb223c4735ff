' Abstract list of document items keyed by integer, carrying the ID list and load options that
' subclasses use to fill it.
Imports System.ComponentModel
Imports Ixleza.ElvaLia.General

Namespace Documents
<TypeConverter(GetType(ExpandableObjectConverter))>
Public MustInherit Class DocumentItemList(Of TDocumentItem As IDocumentItem, TDocumentItemLoadParams) : Inherits ParallelList(Of Integer, TDocumentItem)
    ' ----------------------------------------------------------------
    ' ----------------------------------------------------------------
#Region "Properties"
    ''' <summary>
    ''' Browsable(False) hides IDs from property grids, while the ExpandableObjectConverter still
    ''' shows Options.
    ''' </summary>
    <Browsable(False)>
    Public Property IDs As List(Of Integer) = Nothing
    Public Property Options As TDocumentItemLoadParams = Nothing
#End Region
End Class
End Namespace
