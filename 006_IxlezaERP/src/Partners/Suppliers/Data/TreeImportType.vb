' Selects the tree import kind; _NA = -1 stands for no selection.
Namespace Partners.Suppliers.Data
    Public Enum TreeImportType
        _NA = -1
        TorriaCars = 1
        ACI1 = 2
        ACI2 = 3
        TreeOfCars = 4
    End Enum
End Namespace
