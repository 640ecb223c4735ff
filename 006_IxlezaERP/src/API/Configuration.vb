Imports Ixleza.ElvaLia.Security.Cryptography
Imports System.Text.Json

Namespace API

    Public Class Configuration
        ''' <summary>
        ''' Shared by Load and Save. A file written with one phrase can only be read back with the
        ''' same phrase.
        ''' </summary>
        Private Shared Phrase As String = "CHANGE_ME_CONFIG_PHRASE"
        ''' <summary>
        ''' Instance service name (allow run multiple instances)
        ''' </summary>
        Public Property InstanceName As String = ""
        ''' <summary>
        ''' Application name (used as Service name) - has to be same as application name
        ''' </summary>
        Public Property ExecutableName As String = ""
        ''' <summary>
        ''' Full path if the executable file
        ''' </summary>
        Public Property ExecutableFullPath As String = ""
        ''' <summary>
        ''' Result will be: <ApplicationName>[<InstanceName>]
        ''' </summary>
        Public ReadOnly Property ServiceName As String
            Get
                ' With ExecutableName "Ixleza.ERP.API.Web" and InstanceName "A" this gives
                ' "Ixleza.ERP.API.Web[A]".
                Return Me.ExecutableName & "[" & Me.InstanceName & "]"
            End Get
        End Property


        ''' <summary>
        ''' Specify settings for connection
        ''' </summary>
        Public Property EndpointPrefix As String = "https://"
        Public ReadOnly Property EnpointSSL As Boolean
            Get
                Return Me.EndpointPrefix.Equals("https://")
            End Get
        End Property
        Public Property EndpointAddress As String = "localhost"
        Public Property EndpointPort As Integer = 5001 'When port is 0 or lower - the port will be excluded from API request parameter
        Public Property EndpointIP As String = "127.0.0.1"
        Public ReadOnly Property Endpoint As String
            Get
                Return Me.EndpointPrefix & Me.EndpointAddress & If(Me.EndpointPort > 0, ":" & Me.EndpointPort, "")
            End Get
        End Property

        ''' <summary>
        ''' Database access settings
        ''' </summary>
        Public Property Server As String = ""
        Public Property Database As String = ""
        Public Property User As String = ""
        Public Property Password As String = ""
        Public Property Pooling As Boolean = True
        Public Property PoolMinSize As Integer = 0
        Public Property PoolMaxSize As Integer = 200

        ''' <summary>
        ''' Database connection timeout
        ''' </summary>
        Public Property ConnectionTimeout As Integer = 5

        ''' <summary>
        ''' API Certificate configuration
        ''' </summary>
        Public Property CertificateRepository As CertificateRepository = CertificateRepository.store
        Public Property CertificateThumbprint As String = "" 'Hexadecimal representation of Certificate thumbprint
        Public Property CertificateFile As String = "" 'Certificate file stored somewhere in the disk
        Public Property CertificatePassword As String = "" 'Certificate file password
        ''' <summary>
        ''' Load configuration object from encrypted storage
        ''' </summary>
        Public Shared Function Load(FullPath As String) As Configuration
            Try
                'Load encrypted file
                Dim Encrypted As String = IO.File.ReadAllText(FullPath)
                'Decrypt file 
                Dim J As String = Encryptor.Decrypt(Encrypted, Phrase)
                ' Empty decrypted text yields a fresh default object instead of being parsed.
                If J.Length > 0 Then
                    Dim N As Configuration = JsonSerializer.Deserialize(J, GetType(Configuration))
                    With N
                        ' These defaults matter beyond display. Save and Delete build the file
                        ' name from InstanceName, so an unnamed instance maps to "(not
                        ' set).nxcfg".
                        If .InstanceName.Length = 0 Then .InstanceName = "(not set)"
                        If .ExecutableName.Length = 0 Then .ExecutableName = "Ixleza.ERP.API.Web"
                    End With
                    Return N
                Else
                    Return New Configuration
                End If
            Catch ex As Exception
                ' Rethrow keeps the original stack trace, so read, decrypt and parse errors reach
                ' the caller unchanged.
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Save configuration object to encrypted storage
        ''' </summary>
        ''' <param name="Directory">Save file into directory</param>
        ''' <param name="Cfg">Configuration instance</param>
        Public Shared Function Save(Directory As String, Cfg As Configuration) As Boolean
            ' Every public property is written, including Password and CertificatePassword. The
            ' read-only ServiceName, EnpointSSL and Endpoint are written too but skipped on Load.
            ' An existing file for the same instance is overwritten.
            Try
                'Serialize object
                Dim J As String = JsonSerializer.Serialize(Cfg)
                'Crypt object
                Dim Encrypted As String = Encryptor.Encrypt(J, Phrase)
                'Write file
                IO.File.WriteAllText(Directory & "\" & Cfg.InstanceName & ".nxcfg", Encrypted)

                ' Only success returns here. Any failure throws, so this never returns False.
                Return True
            Catch ex As Exception
                Throw
            End Try
        End Function

        Public Shared Function Delete(Directory As String, Cfg As Configuration) As Boolean
            Try
                ' Must match the path Save builds: Directory "C:\cfg" and instance "A" give
                ' "C:\cfg\A.nxcfg".
                Dim fName As String = Directory & "\" & Cfg.InstanceName & ".nxcfg"
                If IO.File.Exists(fName) Then
                    IO.File.Delete(fName)
                    Return True
                Else
                    ' A missing file is reported as False, not as an exception.
                    Return False
                End If
            Catch ex As Exception
                Throw
            End Try
        End Function

    End Class

End Namespace
