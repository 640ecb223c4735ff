Partial Class IFormMainBarToolbox
    Inherits System.Windows.Forms.Panel

    Private WithEvents FieldSearch As New ITextEditor
    Private WithEvents FieldDateFrom As IDateEditor
    Private WithEvents FieldDateTo As IDateEditor
    Private WithEvents FieldFiscalYear As IComboEditor
    Private WithEvents FieldFiscalMonth As IComboEditor

    Private WithEvents ToolboxOptions As New Infragistics.Win.Misc.UltraPopupControlContainer
    Private WithEvents ToolboxOptionsControl As New IFormMainBarToolboxOptions(Me)

    Private WithEvents ITools As New IToolbar
    Private WithEvents Ct As New Infragistics.Win.Misc.UltraPopupControlContainer(Me.Container)
    Private WithEvents Lst As New IFormMainBarToolboxHistory

End Class
