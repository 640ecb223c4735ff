' Keeps one Boolean flag for each reclamation field that is missing or not selected, all False at
' the start. _OK sums the flags up into a single pass or fail result. ReclamationList is a plain
' list type for reclamations.
Namespace Documents.Reclamations

    Public Class ReclamationList : Inherits List(Of Reclamation)

    End Class
    Public Class ReclamationValidationErrors
        Public ProductNotSet As Boolean = False
        Public ELECTRO_DefectDescriptionNotSet As Boolean = False
        Public ELECTRO_DefectAppearingNotSet As Boolean = False
        Public CarInformationNotSet As Boolean = False
        Public DateAssemblyNotSet As Boolean = False
        Public KilometrageAssemblyNotSet As Boolean = False
        Public DateDefectNotSet As Boolean = False
        Public KilometrageDefectNotSet As Boolean = False
        Public ContactCustomerNotSet As Boolean = False
        Public IDAssessmentCustomerNotSelected As Boolean = False

        ''' <summary>
        ''' _OK is True only when every flag is False. For example, setting only
        ''' ContactCustomerNotSet to True makes the Or chain True and _OK False.
        ''' </summary>
        ReadOnly Property _OK As Boolean
            Get
                Return Not (ProductNotSet Or ELECTRO_DefectDescriptionNotSet Or ELECTRO_DefectAppearingNotSet Or CarInformationNotSet Or
                    DateAssemblyNotSet Or KilometrageAssemblyNotSet Or DateDefectNotSet Or KilometrageDefectNotSet Or ContactCustomerNotSet Or IDAssessmentCustomerNotSelected)
            End Get
        End Property
    End Class
End Namespace
