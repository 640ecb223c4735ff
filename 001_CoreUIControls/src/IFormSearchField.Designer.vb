Partial Class IFormSearchField
    Inherits System.Windows.Forms.Control

    Private WithEvents Field As New ITextEditor
    Private WithEvents Ct As New Infragistics.Win.Misc.UltraPopupControlContainer()
    Private WithEvents Lst As New IFormSearchFieldHistoryList

End Class
