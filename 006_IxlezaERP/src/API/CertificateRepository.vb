' Two certificate sources with implicit values: store is 0, file is 1.
Namespace API
    Public Enum CertificateRepository
        store
        file
    End Enum
End Namespace
