' Combines the whisperer HTML and the total number of matches with five flags saying which smart
' search modes are active. It has the same four mode flags as the smart search target response
' plus a search history flag, so a single response can refresh both the suggestion list and the
' mode state.
Namespace Entities

    ''' <summary>
    ''' GetSmartSearchWhispers response model
    ''' </summary>
    <Serializable>
    Public Class GetSmartSearchWhispersResponse

#Region "Class interface"

        ''' <summary>
        ''' Rendered suggestion markup. Nothing here links its content to TotalItemsCount, which is
        ''' passed separately.
        ''' </summary>
        Public Property WhispererHTMLContent As String
        ''' <summary>
        ''' Celkovy pocet poloziek podla zadaneho vyrazu
        ''' </summary>
        Public Property TotalItemsCount As Integer

        ''' <summary>
        ''' Independent mode flags. Any combination is possible, since the constructor copies them
        ''' without checks.
        ''' </summary>
        Public Property IsSearchByCodeActive As Boolean
        Public Property IsSearchByTextActive As Boolean
        Public Property IsSearchByVehicleActive As Boolean
        Public Property IsSearchByVinActive As Boolean
        ''' <summary>
        ''' The history flag has no counterpart in the smart search target response, which holds
        ''' only the four search modes.
        ''' </summary>
        Public Property IsSearchHistoryActive As Boolean

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Constuctor of a message
        ''' </summary>
        Public Sub New(whispererHTMLContent As String, totalItemsCount As Integer, isSearchByCodeActive As Boolean, isSearchByTextActive As Boolean, isSearchByVehicleActive As Boolean, isSearchByVinActive As Boolean, isSearchHistoryActive As Boolean)

            ' Arguments are taken in order: HTML, count, then the code, text, vehicle, VIN and
            ' history flags. With five consecutive booleans, a misordered positional call still
            ' compiles, so named arguments keep the mapping clear.
            Me.WhispererHTMLContent = whispererHTMLContent
            Me.TotalItemsCount = totalItemsCount
            Me.IsSearchByCodeActive = isSearchByCodeActive
            Me.IsSearchByTextActive = isSearchByTextActive
            Me.IsSearchByVehicleActive = isSearchByVehicleActive
            Me.IsSearchByVinActive = isSearchByVinActive
            Me.IsSearchHistoryActive = isSearchHistoryActive

        End Sub

#End Region

    End Class

End Namespace
