' Partner-info request and response types that add nothing to their base classes.
Namespace Partners

    Public NotInheritable Class PartnerInfoRequest
        Inherits Core.API.Request

    End Class

    Public NotInheritable Class PartnerInfoResponse
        Inherits Core.API.Response

    End Class

End Namespace
