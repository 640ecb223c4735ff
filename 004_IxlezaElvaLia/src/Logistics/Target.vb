' Describes one route target: its name, address, priority, point and route types, contact numbers
' and attached documents. Identity, address and types come only through the constructor and are
' read-only, while SortID, Priority, Phone and Mobile can be changed later. Documents are added
' one at a time through AddDoc, which wraps the values in a PointDoc and keeps at most one per
' DocID. PointDocs then hands out that same list.
Imports Ixleza.ElvaLia.Partners

Namespace Logistics
Public Class Target
    Inherits Object
    Private _TargetName As String
    Private _ID As Integer
    ''' <summary>
    ''' _PlanPointType and _PointType are separate fields filled from separate constructor
    ''' arguments, so they may hold different values.
    ''' </summary>
    Private _PlanPointType As PlanPointType
    Private _Priority As Ixleza.ElvaLia.Partners.Priorita = Ixleza.ElvaLia.Partners.Priorita._None
    Private _Street As String
    Private _City As String
    Private _Country As String
    ''' <summary>
    ''' Phone and Mobile are not set by the constructor and stay Nothing until assigned through
    ''' their properties.
    ''' </summary>
    Private _Phone As String
    Private _Mobile As String
    ''' <summary>
    ''' Stays Nothing until the first AddDoc call, so reading PointDocs on a target with no
    ''' documents gives Nothing, not an empty list.
    ''' </summary>
    Private _colDocs As List(Of PointDoc)
    Private _PointType As PlanPointType
    Private _RouteType As RouteType
    Private _SortID As Integer
    Public Sub New(ByVal nID As Integer, ByVal planPointType As PlanPointType, ByVal szName As String, ByVal nPriority As Ixleza.ElvaLia.Partners.Priorita, ByVal szStreet As String, ByVal szCity As String, ByVal szCountry As String, ByVal nPointType As PlanPointType, ByVal nRouteType As RouteType)
        _ID = nID
        _PlanPointType = planPointType
        _TargetName = szName
        _Priority = nPriority
        _Street = szStreet
        _City = szCity
        _Country = szCountry
        _PointType = nPointType
        _RouteType = nRouteType
    End Sub
    Public Property SortID() As Integer
        Get
            Return _SortID
        End Get
        Set(value As Integer)
            _SortID = value
        End Set
    End Property
    Public Sub AddDoc(ByVal ID As Integer, ByVal Number As String, ByVal DocType As DocType, ByVal IDMena As Integer, ByVal Castka As Double)
        ' The PointDoc is built before the duplicate check, so it is created even when it is then
        ' dropped.
        Dim doc As PointDoc = New PointDoc(ID, Number, DocType, IDMena, Castka)
        If Me._colDocs Is Nothing Then
            Me._colDocs = New List(Of PointDoc)()
            Me._colDocs.Add(doc)
        Else
            ' Linear scan by DocID only. AddDoc(5, "A", ...) followed by AddDoc(5, "B", ...) keeps
            ' the first document and silently drops the second, even if its number or Castka
            ' differ.
            Dim bExists As Boolean = False
            For Each pt As PointDoc In Me._colDocs
                If pt.DocID = ID Then
                    bExists = True
                    Exit For
                End If
            Next
            If bExists = False Then Me._colDocs.Add(doc)
        End If
    End Sub
    ''' <summary>
    ''' Returns the internal list itself, so callers that add or remove items change the target's
    ''' documents directly and bypass the DocID check.
    ''' </summary>
    Public ReadOnly Property PointDocs() As List(Of PointDoc)
        Get
            Return _colDocs
        End Get
    End Property
    Public ReadOnly Property ID() As Integer
        Get
            Return _ID
        End Get
    End Property
    Public ReadOnly Property PlanPointType() As PlanPointType
        Get
            Return _PlanPointType
        End Get
    End Property
    Public ReadOnly Property PointType() As PlanPointType
        Get
            Return _PointType
        End Get
    End Property
    Public ReadOnly Property RouteType() As RouteType
        Get
            Return _RouteType
        End Get
    End Property
    Public Property Priority() As Ixleza.ElvaLia.Partners.Priorita
        Get
            Return _Priority
        End Get
        Set(ByVal value As Ixleza.ElvaLia.Partners.Priorita)
            _Priority = value
        End Set
    End Property


    Public ReadOnly Property TargetName() As String
        Get
            Return _TargetName
        End Get
    End Property
    Public ReadOnly Property Street() As String
        Get
            Return _Street
        End Get
    End Property
    Public ReadOnly Property City() As String
        Get
            Return _City
        End Get
    End Property
    Public Property Phone() As String
        Get
            Return _Phone
        End Get
        Set(ByVal value As String)
            _Phone = value
        End Set
    End Property
    Public Property Mobile() As String
        Get
            Return _Mobile
        End Get
        Set(ByVal value As String)
            _Mobile = value
        End Set
    End Property
    Public ReadOnly Property Country() As String
        Get
            Return _Country
        End Get
    End Property
End Class
End Namespace
