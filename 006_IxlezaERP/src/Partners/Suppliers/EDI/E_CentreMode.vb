Namespace Partners.Suppliers.EDI

    ''' <summary>
    ''' Vyčet s informacemi jak se vybírá přepravní centra resp. ve vyjádření EDI countercode
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum E_CentreMode
        DEFAULT_SET = 1
        ''' <summary>
        ''' INDIVIDUAL_SET is 2 and NOT_ACTIVE 3 by implicit numbering.
        ''' </summary>
        INDIVIDUAL_SET
        NOT_ACTIVE
    End Enum
End Namespace
