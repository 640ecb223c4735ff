Namespace Entities

<Serializable()>
Public Class SortedID

    Public Property SortKey As String
    Public Property ID As Integer
    Public Property Code As String
    Public Property Priority As Integer

    ''' <summary>
    ''' Toto nastavenie vysiela 2 signály na styky =1. ak je tovar aktualizovaný na sklade v databáze skladových zásob tak zobrazovať aj termín dodania nášho tovaru, ak nie je, tak nie =0.
    ''' </summary>
    Public Property IgnoreMainStockInDeliveryTimes As Boolean = False

    ''' <summary>
    ''' To sa vpise uz zo skladoveho systemu ako signal pre nas. Pre vsetko co nie je bonus 1 dame 1, pre bonus =2 = nezobrazuje info o bonuse a vyratava mu normalny termin 2 = 0
    ''' </summary>
    Public Property IgnoreOtherStocksInDeliveryTimes As Boolean = False

    ''' <summary>
    ''' Code stays Nothing and Priority 0; both delivery-time flags keep their False default in
    ''' every constructor.
    ''' </summary>
    Public Sub New(ByVal sortKey As String, ByVal id As Integer)
        Me.SortKey = sortKey
        Me.ID = id
    End Sub

    Public Sub New(ByVal sortKey As String, ByVal id As Integer, ByVal code As String)
        Me.SortKey = sortKey
        Me.ID = id
        Me.Code = code
    End Sub

    ''' <summary>
    ''' This is the only constructor that sets Priority; the shorter ones leave it at 0.
    ''' </summary>
    Public Sub New(ByVal sortKey As String, ByVal id As Integer, ByVal code As String, ByVal priority As Integer)
        Me.SortKey = sortKey
        Me.ID = id
        Me.Code = code
        Me.Priority = priority
    End Sub

End Class
End Namespace
