Imports System.Net
Imports System.IO 'For StreamReader

Namespace Communication.FTP
''' <summary>
''' Every remote path except in CreateFolder goes through FixPath and is then appended to iHostname,
''' which already holds scheme and port.
''' </summary>
Public Class FtpClientClass
    Private iHostname As String = ""
    Private iPort As Integer = 21
    Private iUsername As String = ""
    Private iPassword As String = ""
    Private iPasssiveMode As Boolean = False


    ''' <summary>
    ''' Creates a new instance of <see cref="FtpClientClass"></see>.
    ''' </summary>
    ''' <param name="Hostname">Hostname or IP address of FTP server.</param>
    ''' <param name="Port">Port of FTP server.</param>
    ''' <param name="Username">Username for connecting to FTP server.</param>
    ''' <param name="Password">Password for connecting to FTP server.</param>
    ''' <param name="PassiveMode">Determines whether passive mode should be used to access FTP. When firewall is present, this mode is necessary.</param>
    Public Sub New(ByVal Hostname As String, ByVal Port As Integer, ByVal Username As String, ByVal Password As String, ByVal PassiveMode As Boolean)
        Try
            iPasssiveMode = PassiveMode
            iHostname = Hostname
            iPort = Port
            If iHostname.ToLower().StartsWith("ftp://") Then iHostname = iHostname.Substring(6)
            iHostname = iHostname.Replace("/", "")
            iHostname = "ftp://" & iHostname & ":" & iPort
            ' Nothing becomes an empty string; surrounding whitespace is trimmed.
            iUsername = If(Username, "").ToString.Trim
            iPassword = If(Password, "").ToString.Trim
        Catch ex As Exception
            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub
    ''' <summary>
    ''' Creates a folder in FTP.
    ''' </summary>
    ''' <param name="NewRemoteAbsolutePath">Path in FTP to be created.</param>
    ''' <returns>Value indicating success of the operation.</returns>
    Public Function CreateFolder(ByVal NewRemoteAbsolutePath As String) As Boolean
        ' The path is appended without FixPath, so it must already start with "/". Any error
        ' response, such as a folder that already exists, returns False.
        Dim remotePath = NewRemoteAbsolutePath
        Dim tmp As Boolean = True
        Try
            Dim finalPath As String = iHostname & remotePath
            Dim request As WebRequest = WebRequest.Create(finalPath)
            request.Method = "MKD"
            request.Credentials = New NetworkCredential(iUsername, iPassword)
            Using resp As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)
                Console.WriteLine(CInt(resp.StatusCode))
            End Using
        Catch ex As Exception
            tmp = False
        End Try
        Return tmp
    End Function

    ''' <summary>
    ''' Checks if directory on given path exists in FTP.
    ''' </summary>
    ''' <param name="dirPath">Path to be checked.</param>
    ''' <returns>True if directory exists, otherwise False.</returns>
    Public Function DoesFtpDirectoryExist(ByVal dirPath As String) As Boolean
        ' True only when the listing succeeds. A 550 reply and any other WebException give False;
        ' other exception types reach the caller.
        Dim exists As Boolean = False
        Try
            dirPath = FixPath(dirPath)
            Dim request As FtpWebRequest = DirectCast(WebRequest.Create(iHostname & dirPath), FtpWebRequest)
            request.UsePassive = iPasssiveMode
            request.Credentials = New NetworkCredential(iUsername, iPassword)
            request.Method = WebRequestMethods.Ftp.ListDirectory

            Using resp As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)
                exists = True
            End Using
        Catch ex As WebException
            If ex.Response IsNot Nothing Then
                Dim resp As FtpWebResponse = DirectCast(ex.Response, FtpWebResponse)
                If resp.StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable Then
                    Return False
                End If
            End If
        End Try

        Return exists
    End Function

    ''' <summary>
    ''' Downloads a file from FTP.
    ''' </summary>
    ''' <param name="LocalFilePath">Local file path to be saved to.</param>
    ''' <param name="RemoteFilePath">FTP file path that should be downloaded.</param>
    Public Sub DownloadFile(ByVal LocalFilePath As String, ByVal RemoteFilePath As String)
        ' Uses the constructor's passive setting. Errors reach the caller.
        Try
            Dim SaveTo As String = LocalFilePath
            RemoteFilePath = FixPath(RemoteFilePath)
            Dim FTP As String = iHostname & RemoteFilePath
            Using webClient As New NXWebClient
                webClient.UsePassive = iPasssiveMode
                webClient.Credentials = New NetworkCredential(iUsername, iPassword)
                webClient.DownloadFile(FTP, SaveTo)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Checks connection to FTP.
    ''' </summary>
    ''' <returns><see cref="FtpStatusCode"/> value.</returns>
    Public Function CheckConnection() As FtpStatusCode
        ' Lists the root directory. Any failure is reported as CommandSyntaxError, so that value
        ' means "failed", not only a syntax error.
        Try
            Dim request As FtpWebRequest = DirectCast(WebRequest.Create(iHostname), FtpWebRequest)
            request.UsePassive = iPasssiveMode
            request.Method = WebRequestMethods.Ftp.ListDirectoryDetails
            request.Credentials = New NetworkCredential(iUsername, iPassword)
            Using resp As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)
                Return resp.StatusCode
            End Using
        Catch ex As Exception
            Return FtpStatusCode.CommandSyntaxError
        End Try
    End Function

    ''' <summary>
    ''' Uploads a file to FTP.
    ''' </summary>
    ''' <param name="LocalFilePath">Local file path to be uploaded.</param>
    ''' <param name="RemoteFilePath">FTP file path to be uploaded to.</param>
    Public Sub UploadFile(ByVal LocalFilePath As String, ByVal RemoteFilePath As String)
        ' Uploads with STOR and the constructor's passive setting; errors reach the caller.
        Try
            Dim SourceFileName As String = LocalFilePath
            RemoteFilePath = FixPath(RemoteFilePath)
            Dim FTP As String = iHostname & RemoteFilePath
            Using webClient As New NXWebClient
                webClient.UsePassive = iPasssiveMode
                webClient.Credentials = New NetworkCredential(iUsername, iPassword)
                webClient.SendingFile = True
                webClient.UploadFile(FTP, "STOR", SourceFileName)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a file in FTP.
    ''' </summary>
    ''' <param name="RemoteFilePath">Path to file that should be deleted.</param>
    Public Sub DeleteFile(ByVal RemoteFilePath As String)
        ' No Try block: a failed delete reaches the caller as an exception. The response is closed
        ' at once to end the request.
        RemoteFilePath = FixPath(RemoteFilePath)
        Dim FileToDeletePath As String = iHostname & RemoteFilePath
        Dim request As FtpWebRequest = DirectCast(WebRequest.Create(FileToDeletePath), FtpWebRequest)
        request.UsePassive = iPasssiveMode
        request.Method = WebRequestMethods.Ftp.DeleteFile
        request.Credentials = New NetworkCredential(iUsername, iPassword)
        request.GetResponse.Close()
    End Sub

    ''' <summary>
    ''' Turns backslashes into slashes, forces a leading slash and collapses doubled slashes, e.g.
    ''' "dir\sub\f.txt" becomes "/dir/sub/f.txt". A Nothing input is returned unchanged.
    ''' </summary>
    Private Function FixPath(ByVal SourcePath As String) As String
        Try
            Dim ret As String = SourcePath
            If ret.Contains("\") Then
                ret = ret.Replace("\", "/")
            End If
            If ret.StartsWith("/") = False Then ret = "/" & ret
            If ret.Contains("//") Then
                ret = ret.Replace("//", "/")
            End If
            Return ret
        Catch ex As Exception
            Return SourcePath
        End Try
    End Function

    ''' <summary>
    ''' Retrieves all items from given FTP folder.
    ''' </summary>
    ''' <param name="ParentFolderPath">Path to the parent folder.</param>
    ''' <returns>list of names of items in given folder.</returns>
    ''' <remarks>Analyzes individual caracters in result to get items names.</remarks>
    Public Function GetAllFtpFiles(ByVal ParentFolderPath As String) As List(Of String)
        ' Returns only the part after the last "/" of each line, so servers that list full paths
        ' still yield bare names.
        Try
            ParentFolderPath = FixPath(ParentFolderPath)
            Dim request As FtpWebRequest = DirectCast(WebRequest.Create(iHostname & ParentFolderPath), FtpWebRequest)
            request.UsePassive = iPasssiveMode
            request.Credentials = New NetworkCredential(iUsername, iPassword)
            request.Method = WebRequestMethods.Ftp.ListDirectory
            Using response As FtpWebResponse = DirectCast(request.GetResponse(), FtpWebResponse)
                Using reader As New StreamReader(response.GetResponseStream())
                    Dim tmplines As New List(Of String)
                    Dim line As String = reader.ReadLine()
                    ' Reading stops at the end of the stream or at the first blank line.
                    Do While (Not String.IsNullOrEmpty(line))
                        Dim lineParts As String() = line.Split("/"c)
                        line = lineParts(lineParts.Count - 1)
                        tmplines.Add(line)
                        line = reader.ReadLine()
                    Loop
                    Return tmplines
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes folder in FTP.
    ''' </summary>
    ''' <param name="Folderpath">Folder to be deleted.</param>
    Public Sub DeleteFTPFolder(ByVal Folderpath As String)
        ' Issues RMD with the passive setting; errors reach the caller.
        Try
            Folderpath = FixPath(Folderpath)
            Dim request As FtpWebRequest = DirectCast(WebRequest.Create(iHostname & Folderpath), FtpWebRequest)
            request.UsePassive = iPasssiveMode
            request.Method = WebRequestMethods.Ftp.RemoveDirectory
            request.Credentials = New NetworkCredential(iUsername, iPassword)
            request.GetResponse.Close()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
''' <summary>
''' WebClient subclass that applies a passive-mode flag to each request. Only ftp addresses work:
''' the DirectCast throws for any other request type.
''' </summary>
Public Class NXWebClient
    Inherits WebClient
    Private mstrUsePassive As Boolean = True
    Private mstrSendingFile As Boolean = False
    Dim req As FtpWebRequest
    Public Property SendingFile() As Boolean
        Get
            Return mstrSendingFile
        End Get
        Set(ByVal value As Boolean)
            mstrSendingFile = value
        End Set
    End Property
    Public Property UsePassive() As Boolean
        Get
            Return mstrUsePassive
        End Get
        Set(ByVal value As Boolean)
            mstrUsePassive = value
        End Set
    End Property

    Protected Overrides Function GetWebRequest(ByVal address As Uri) As WebRequest
        req = DirectCast(MyBase.GetWebRequest(address), FtpWebRequest)
        Debug.Print("Getting web request item using passive setting of " & mstrUsePassive)
        ' Applied on every request, so the flag must be set before the transfer starts.
        req.UsePassive = mstrUsePassive
        Return req
    End Function

End Class
End Namespace
