' Immutable search result that pairs a document ID with its DocumentScope. Both values are set
' only by the constructor.
Imports Ixleza.ERP.Structures
Imports System.ComponentModel

Namespace Documents
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class DocumentSearchItem
    ' ----------------------------------------------------------------
    ' ----------------------------------------------------------------
#Region "Constructors"
    ' ----------------------------------------------------------------
    Public Sub New(ByVal ID As Integer, ByVal Scope As DocumentScope)
        _ID = ID
        _Scope = Scope
    End Sub
#End Region
    ' ----------------------------------------------------------------
    ' ----------------------------------------------------------------
#Region "Properties"
    Public ReadOnly Property ID As Integer
    ''' <summary>
    ''' Each instance is built through the constructor, which always sets Scope, so the NA_
    ''' initializer is replaced every time.
    ''' </summary>
    Public ReadOnly Property Scope As DocumentScope = DocumentScope.NA_
#End Region
End Class
End Namespace
