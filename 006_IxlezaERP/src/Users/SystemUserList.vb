' Negative IDs for built-in system users, from System = -1 down to NxDEI = -201.
Namespace Users
    Public Enum SystemUserList
        System = -1
        IxlezaServer = -10
        LocallyRunningSynchronization = -11
        Eshop = -55
        AccountingLockUser = -56
        PartnerEDI = -61
        PartnerEDI2 = -65
        Company = -155
        API = -200
        NxDEI = -201
    End Enum


End Namespace
