' Holds the ERP licence settings and moves them between this object and an encrypted XML blob in
' the LicenceData column of row ID=1 of Global_SidloFirmy. LoadLicence reads the blob and decrypts
' it with a key, which by default is the trimmed ICO value of the same row. It then parses the
' Ixleza7/Licence document and fills the owner, support user IDs, user limits, server and client
' module flags and licence level. SaveLicence builds the same XML shape from the current
' properties, encrypts it with OwnerID and writes it back to that row. The sub-objects must exist
' before loading, because loading writes into their members rather than replacing them.
Imports System.ComponentModel
Imports Ixleza.ERP.Config
Imports Ixleza.ElvaLia

Namespace Licencing
''' <summary>
''' EditorBrowsable(Never) hides the class from editor member listings, and the Category,
''' DisplayName and Description attributes on the properties group and label them in a property
''' grid.
''' </summary>
<EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
Public Class Licence
    Inherits ConfigurationBase


#Region "Class fields"
    ''' <summary>
    ''' Changed only by LoadLicence(DecryptKey). It becomes True after a complete parse and False
    ''' after any exception, and LicenceLoaded exposes it read-only.
    ''' </summary>
    Private iLicenceLoaded As Boolean = False
    ''' <summary>
    ''' LoadLicence(DecryptKey) and SaveLicence build their connection from this string. It stays
    ''' empty when the parameterless constructor is used.
    ''' </summary>
    Private iConnectionString As String = ""
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Starts at Enterprise with an empty owner and ID list and fresh sub-objects. LoadLicence
    ''' assigns into UserLimitation, ServerLicence and ClientLicence members, so these objects must
    ''' be non-null before any load.
    ''' </summary>
    Public Sub New()
        _LicenceLevel = LicenceLevels.Enterprise
        Me._OwnerID = ""
        Me._SupportUserIDsList = ""
        Me._SupportUserIDsCollection = New List(Of Integer)
        Me._UserLimitation = New Definition.UserLimitation
        Me._ServerLicence = New Definition.ServerSide
        Me._ClientLicence = New Definition.ClientSide
        iConnectionString = ""
    End Sub

    ''' <summary>
    ''' Sets the same defaults as the parameterless constructor and also keeps the connection string
    ''' for LoadLicence(DecryptKey) and SaveLicence.
    ''' </summary>
    Public Sub New(ConnectionString As String)
        _LicenceLevel = LicenceLevels.Enterprise
        Me._OwnerID = ""
        Me._SupportUserIDsList = ""
        Me._SupportUserIDsCollection = New List(Of Integer)
        Me._UserLimitation = New Definition.UserLimitation
        Me._ServerLicence = New Definition.ServerSide
        Me._ClientLicence = New Definition.ClientSide
        iConnectionString = ConnectionString
    End Sub

#End Region

    ''' <summary>
    ''' Set from the LicenceLevel attribute during a load, or back to Enterprise when that attribute
    ''' is absent. SaveLicence writes it as its integer value.
    ''' </summary>
    Private _LicenceLevel As LicenceLevels
    <Category("General")> Public Property LicenceLevel() As LicenceLevels
        Get
            Return _LicenceLevel
        End Get
        Set(ByVal value As LicenceLevels)
            _LicenceLevel = value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the required OwnerICO attribute on load. SaveLicence also uses it as the
    ''' encryption key.
    ''' </summary>
    Private _OwnerID As String
    <Category("General")> Public Property OwnerID() As String
        Get
            Return _OwnerID
        End Get
        Set(ByVal value As String)
            _OwnerID = value
        End Set
    End Property

    ''' <summary>
    ''' Comma-separated text form of the support user IDs. SupportUserIDsCollection is derived from
    ''' it only inside LoadLicence, so setting this property alone does not change the collection,
    ''' but SaveLicence writes this text.
    ''' </summary>
    Private _SupportUserIDsList As String
    <Category("General")> Public Property SupportUserIDsList() As String
        Get
            Return _SupportUserIDsList
        End Get
        Set(ByVal value As String)
            _SupportUserIDsList = value
        End Set
    End Property

    ''' <summary>
    ''' LoadLicence adds to this list and never clears it, so IDs from earlier loads stay present
    ''' after a reload. VerifySupportIDExist searches it.
    ''' </summary>
    Private _SupportUserIDsCollection As List(Of Integer)
    <Category("General")> Public Property SupportUserIDsCollection() As List(Of Integer)
        Get
            Return _SupportUserIDsCollection
        End Get
        Set(ByVal value As List(Of Integer))
            _SupportUserIDsCollection = value
        End Set
    End Property


    Private _UserLimitation As Definition.UserLimitation
    <Category("General"), CustomConverter(CustomConverters.ExpandableClassConverter)> Public Property UserLimitation As Definition.UserLimitation
        Get
            Return _UserLimitation
        End Get
        Set(value As Definition.UserLimitation)
            _UserLimitation = value
        End Set
    End Property

    Private _ServerLicence As Definition.ServerSide
    <Category("Configure by interface"), CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public Property ServerLicence As Definition.ServerSide
        Get
            Return _ServerLicence
        End Get
        Set(value As Definition.ServerSide)
            _ServerLicence = value
        End Set
    End Property

    Private _ClientLicence As Definition.ClientSide
    <Category("Configure by interface"), CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public Property ClientLicence As Definition.ClientSide
        Get
            Return _ClientLicence
        End Get
        Set(value As Definition.ClientSide)
            _ClientLicence = value
        End Set
    End Property

    ''' <summary>
    ''' Stays False until a load completes. It becomes False again when a later load throws.
    ''' </summary>
    <DisplayName("Is licence loaded"), Category("Info"), Description("")> Public ReadOnly Property LicenceLoaded() As Boolean
        Get
            Return iLicenceLoaded
        End Get
    End Property

    ''' <summary>
    ''' Reads the decryption key from the ICO column of row ID=1 and trims it, so padding in the
    ''' column does not become part of the key. The command is created without iConnectionString.
    ''' Failures in this lookup are rethrown to the caller, while failures after it are caught
    ''' inside the overload and come back as False.
    ''' </summary>
    Public Function LoadLicence() As Boolean
        Dim DecryptKey As String = ""

        Try
            Using lCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand
                lCmd.CommandText = "Select ICO from Global_SidloFirmy where ID=1"
                DecryptKey = lCmd.ScalarString
                DecryptKey = DecryptKey.Trim
            End Using
            Return LoadLicence(DecryptKey)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads, decrypts and parses the licence, then assigns each setting in document order. Any
    ''' exception, from the query, decryption, parsing, a missing node or attribute, or a value that
    ''' cannot be converted, is caught and returns False with LicenceLoaded False. Properties
    ''' assigned before the failing step keep their new values, so a failed load can leave a mix of
    ''' old and new settings.
    ''' </summary>
    Public Function LoadLicence(DecryptKey As String) As Boolean
        Try
            Using lCmd As New Ixleza.ElvaLia.SQLClient.SQLCommand(New Ixleza.ElvaLia.SQLClient.SQLConnection(Me.iConnectionString))
                lCmd.CommandText = "Select LicenceData from  Global_SidloFirmy WHERE ID=1 "
                Dim xLicence As Byte() = lCmd.ExecByte
                ' ExecByte returns the LicenceData bytes. The decrypted bytes are wrapped in a
                ' MemoryStream so XmlDocument.Load can read them.
                Dim str As New System.IO.MemoryStream(Encryptor.Decrypt(xLicence, DecryptKey))
                Dim xdoc As New System.Xml.XmlDocument
                ' With no resolver, the parser does not fetch external DTDs or entities referenced
                ' by the decrypted document.
                xdoc.XmlResolver = Nothing
                xdoc.Load(str)
                ' OwnerICO is required. If it or the Ixleza7/Licence path is missing, a
                ' NullReferenceException is raised and the load returns False.
                _OwnerID = xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").Attributes("OwnerICO").Value.ToString.Trim

                ' IxlezaUserIDs is optional. When it is absent, SupportUserIDsList keeps its
                ' current value, which is "" after construction.
                If xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").Attributes.GetNamedItem("IxlezaUserIDs") IsNot Nothing Then SupportUserIDsList = xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").Attributes("IxlezaUserIDs").Value

                ' An empty or all-whitespace list adds nothing. Otherwise each non-blank piece is
                ' added unless the collection already holds it, so a reload with the same IDs adds
                ' no duplicates.
                If SupportUserIDsList.ToString.Trim.Length > 0 Then
                    If SupportUserIDsList.Contains(",") Then
                        ' Each piece is a String but the list holds Integers. The implicit
                        ' conversion in Contains and Add turns a non-numeric piece into an
                        ' exception, and the Catch turns that into a False return.
                        For Each val As String In SupportUserIDsList.NxSplit(",")
                            If val.ToString.Trim.Length > 0 Then
                                If Not SupportUserIDsCollection.Contains(val) Then SupportUserIDsCollection.Add(val)
                            End If
                        Next
                    Else
                        ' When the list has no comma, the whole text is treated as one ID. For
                        ' example, "7" adds 7 once.
                        If Not SupportUserIDsCollection.Contains(SupportUserIDsList) Then SupportUserIDsCollection.Add(SupportUserIDsList)
                    End If
                End If

                ' The attribute text is converted implicitly to the property types. Both count
                ' attributes are required, and a missing UserLimitation node or attribute fails
                ' the load.
                UserLimitation.UsersUnique = xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("UserLimitation").Attributes("UniqueUserCount").Value
                UserLimitation.UsersTotal = xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("UserLimitation").Attributes("TotalUserCount").Value
                ' The string Value is compared numerically with 1. "1" gives True, "0" or any
                ' other number gives False, and non-numeric text throws and fails the load.
                UserLimitation.UserCountRestricted = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("UserLimitation").Attributes("UseUserCountRestriction").Value = 1, True, False)

                ' Every server module node, PrintServer, PhoneServer and CallRecordServer, must
                ' carry both UserCountDependence and Allowed. Each flag uses the same "equals 1"
                ' test.
                ServerLicence.PrintServer.UserCountDependence = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ServerSide").SelectSingleNode("PrintServer").Attributes("UserCountDependence").Value = 1, True, False)
                ServerLicence.PrintServer.AccessAllowed = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ServerSide").SelectSingleNode("PrintServer").Attributes("Allowed").Value = 1, True, False)
                ServerLicence.PhoneServer.UserCountDependence = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ServerSide").SelectSingleNode("PhoneServer").Attributes("UserCountDependence").Value = 1, True, False)
                ServerLicence.PhoneServer.AccessAllowed = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ServerSide").SelectSingleNode("PhoneServer").Attributes("Allowed").Value = 1, True, False)
                ServerLicence.CallRecordServer.UserCountDependence = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ServerSide").SelectSingleNode("CallRecordServer").Attributes("UserCountDependence").Value = 1, True, False)
                ServerLicence.CallRecordServer.AccessAllowed = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ServerSide").SelectSingleNode("CallRecordServer").Attributes("Allowed").Value = 1, True, False)

                ' The client modules through AdvancedReporting are required in the same way as the
                ' server ones. A licence without any one of them does not load.
                ClientLicence.Cross.UserCountDependence = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("Cross").Attributes("UserCountDependence").Value = 1, True, False)
                ClientLicence.Cross.AccessAllowed = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("Cross").Attributes("Allowed").Value = 1, True, False)
                ClientLicence.Ucetnictvi_Majetek.UserCountDependence = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("Ucetnictvi_Majetek").Attributes("UserCountDependence").Value = 1, True, False)
                ClientLicence.Ucetnictvi_Majetek.AccessAllowed = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("Ucetnictvi_Majetek").Attributes("Allowed").Value = 1, True, False)
                ClientLicence.Dochazka.UserCountDependence = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("Dochazka").Attributes("UserCountDependence").Value = 1, True, False)
                ClientLicence.Dochazka.AccessAllowed = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("Dochazka").Attributes("Allowed").Value = 1, True, False)
                ClientLicence.Personalistika.UserCountDependence = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("Personalistika").Attributes("UserCountDependence").Value = 1, True, False)
                ClientLicence.Personalistika.AccessAllowed = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("Personalistika").Attributes("Allowed").Value = 1, True, False)
                ClientLicence.SpravceSkladu.UserCountDependence = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("SpravceSkladu").Attributes("UserCountDependence").Value = 1, True, False)
                ClientLicence.SpravceSkladu.AccessAllowed = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("SpravceSkladu").Attributes("Allowed").Value = 1, True, False)
                ClientLicence.AdvancedComparator.UserCountDependence = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("AdvancedComparator").Attributes("UserCountDependence").Value = 1, True, False)
                ClientLicence.AdvancedComparator.AccessAllowed = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("AdvancedComparator").Attributes("Allowed").Value = 1, True, False)
                ClientLicence.AdvancedReporting.UserCountDependence = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("AdvancedReporting").Attributes("UserCountDependence").Value = 1, True, False)
                ClientLicence.AdvancedReporting.AccessAllowed = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("AdvancedReporting").Attributes("Allowed").Value = 1, True, False)
                ' TecDoc is the only optional module node. When it is absent, it is treated as not
                ' tied to user count but still allowed.
                If Not xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("TecDoc") Is Nothing Then
                    ClientLicence.TecDoc.UserCountDependence = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("TecDoc").Attributes("UserCountDependence").Value = 1, True, False)
                Else
                    ClientLicence.TecDoc.UserCountDependence = False
                End If
                If Not xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("TecDoc") Is Nothing Then
                    ClientLicence.TecDoc.AccessAllowed = If(xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").SelectSingleNode("ClientSide").SelectSingleNode("TecDoc").Attributes("Allowed").Value = 1, True, False)
                Else
                    ClientLicence.TecDoc.AccessAllowed = True
                End If

                ' When LicenceLevel is absent, the level falls back to Enterprise. When it is
                ' present, its text is converted with ToInt32 and assigned to the enum.
                If xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").Attributes.GetNamedItem("LicenceLevel") IsNot Nothing Then
                    LicenceLevel = xdoc.SelectSingleNode("Ixleza7").SelectSingleNode("Licence").Attributes("LicenceLevel").Value.ToInt32
                Else
                    LicenceLevel = LicenceLevels.Enterprise
                End If

            End Using
            ' Reached only after every required node has been read. This is the only place that
            ' marks the licence as loaded.
            iLicenceLoaded = True
            Return True
        Catch
            iLicenceLoaded = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the current properties back as XML with the same element and attribute names that
    ''' LoadLicence reads. Each boolean is written as 1 or 0, the encrypted bytes replace
    ''' LicenceData of row ID=1, and exceptions are not caught here.
    ''' </summary>
    Public Sub SaveLicence()
        Dim xdoc As New System.Xml.XmlDocument
        Dim xdeclaration As System.Xml.XmlDeclaration = xdoc.CreateXmlDeclaration("1.0", Nothing, Nothing)
        xdoc.AppendChild(xdeclaration)

        Dim xRoot As System.Xml.XmlElement = xdoc.CreateElement("Ixleza7")
        xdoc.AppendChild(xRoot)

        Dim xLicence As System.Xml.XmlNode = xdoc.CreateElement("Licence")
        Dim xAttr As System.Xml.XmlAttribute
        xAttr = xdoc.CreateAttribute("OwnerICO")
        xAttr.Value = Me._OwnerID
        xLicence.Attributes.Append(xAttr)

        ' IxlezaUserIDs is written even when it is empty. A later load then sets
        ' SupportUserIDsList to "" instead of keeping its previous value.
        xAttr = xdoc.CreateAttribute("IxlezaUserIDs")
        xAttr.Value = Me.SupportUserIDsList
        xLicence.Attributes.Append(xAttr)

        xAttr = xdoc.CreateAttribute("LicenceLevel")
        ' The enum is stored as integer text, for example "2" for a level whose value is 2. Load
        ' reads it back with ToInt32.
        xAttr.Value = CType(_LicenceLevel, Integer)
        xLicence.Attributes.Append(xAttr)
        xRoot.AppendChild(xLicence)

        Dim xUserLimitation As System.Xml.XmlNode = xdoc.CreateElement("UserLimitation")
        xAttr = xdoc.CreateAttribute("UniqueUserCount")
        xAttr.Value = Me.UserLimitation.UsersUnique
        xUserLimitation.Attributes.Append(xAttr)
        xAttr = xdoc.CreateAttribute("TotalUserCount")
        xAttr.Value = Me.UserLimitation.UsersTotal
        xUserLimitation.Attributes.Append(xAttr)

        xAttr = xdoc.CreateAttribute("UseUserCountRestriction")
        ' True becomes "1" and False becomes "0". This matches the "equals 1" test used when
        ' loading.
        xAttr.Value = If(Me.UserLimitation.UserCountRestricted, 1, 0)
        xUserLimitation.Attributes.Append(xAttr)

        xLicence.AppendChild(xUserLimitation)


        ' The server module elements go under ServerSide in the same order that LoadLicence reads
        ' them.
        Dim xSLocation As System.Xml.XmlNode = xdoc.CreateElement("ServerSide")

        Dim xPrint As System.Xml.XmlNode = xdoc.CreateElement("PrintServer")
        xAttr = xdoc.CreateAttribute("UserCountDependence")
        xAttr.Value = If(Me.ServerLicence.PrintServer.UserCountDependence, 1, 0)
        xPrint.Attributes.Append(xAttr)
        xAttr = xdoc.CreateAttribute("Allowed")
        xAttr.Value = If(Me.ServerLicence.PrintServer.AccessAllowed, 1, 0)
        xPrint.Attributes.Append(xAttr)
        xSLocation.AppendChild(xPrint)

        Dim xPhone As System.Xml.XmlNode = xdoc.CreateElement("PhoneServer")
        xAttr = xdoc.CreateAttribute("UserCountDependence")
        xAttr.Value = If(Me.ServerLicence.PhoneServer.UserCountDependence, 1, 0)
        xPhone.Attributes.Append(xAttr)
        xAttr = xdoc.CreateAttribute("Allowed")
        xAttr.Value = If(Me.ServerLicence.PhoneServer.AccessAllowed, 1, 0)
        xPhone.Attributes.Append(xAttr)
        xSLocation.AppendChild(xPhone)

        Dim xCallDep As System.Xml.XmlNode = xdoc.CreateElement("CallRecordServer")
        xAttr = xdoc.CreateAttribute("UserCountDependence")
        xAttr.Value = If(Me.ServerLicence.CallRecordServer.UserCountDependence, 1, 0)
        xCallDep.Attributes.Append(xAttr)
        xAttr = xdoc.CreateAttribute("Allowed")
        xAttr.Value = If(Me.ServerLicence.CallRecordServer.AccessAllowed, 1, 0)
        xCallDep.Attributes.Append(xAttr)
        xSLocation.AppendChild(xCallDep)
        xLicence.AppendChild(xSLocation)

        ' Every client module, TecDoc included, is written under ClientSide.
        Dim xCLocation As System.Xml.XmlNode = xdoc.CreateElement("ClientSide")
        Dim xCross As System.Xml.XmlNode = xdoc.CreateElement("Cross")
        xAttr = xdoc.CreateAttribute("UserCountDependence")
        xAttr.Value = If(Me.ClientLicence.Cross.UserCountDependence, 1, 0)
        xCross.Attributes.Append(xAttr)
        xAttr = xdoc.CreateAttribute("Allowed")
        xAttr.Value = If(Me.ClientLicence.Cross.AccessAllowed, 1, 0)
        xCross.Attributes.Append(xAttr)
        xCLocation.AppendChild(xCross)

        Dim xMaj As System.Xml.XmlNode = xdoc.CreateElement("Ucetnictvi_Majetek")
        xAttr = xdoc.CreateAttribute("UserCountDependence")
        xAttr.Value = If(Me.ClientLicence.Ucetnictvi_Majetek.UserCountDependence, 1, 0)
        xMaj.Attributes.Append(xAttr)
        xAttr = xdoc.CreateAttribute("Allowed")
        xAttr.Value = If(Me.ClientLicence.Ucetnictvi_Majetek.AccessAllowed, 1, 0)
        xMaj.Attributes.Append(xAttr)
        xCLocation.AppendChild(xMaj)

        Dim xDoc1 As System.Xml.XmlNode = xdoc.CreateElement("Dochazka")
        xAttr = xdoc.CreateAttribute("UserCountDependence")
        xAttr.Value = If(Me.ClientLicence.Dochazka.UserCountDependence, 1, 0)
        xDoc1.Attributes.Append(xAttr)
        xAttr = xdoc.CreateAttribute("Allowed")
        xAttr.Value = If(Me.ClientLicence.Dochazka.AccessAllowed, 1, 0)
        xDoc1.Attributes.Append(xAttr)
        xCLocation.AppendChild(xDoc1)

        Dim xPers As System.Xml.XmlNode = xdoc.CreateElement("Personalistika")
        xAttr = xdoc.CreateAttribute("UserCountDependence")
        xAttr.Value = If(Me.ClientLicence.Personalistika.UserCountDependence, 1, 0)
        xPers.Attributes.Append(xAttr)
        xAttr = xdoc.CreateAttribute("Allowed")
        xAttr.Value = If(Me.ClientLicence.Personalistika.AccessAllowed, 1, 0)
        xPers.Attributes.Append(xAttr)
        xCLocation.AppendChild(xPers)

        Dim xSManager As System.Xml.XmlNode = xdoc.CreateElement("SpravceSkladu")
        xAttr = xdoc.CreateAttribute("UserCountDependence")
        xAttr.Value = If(Me.ClientLicence.SpravceSkladu.UserCountDependence, 1, 0)
        xSManager.Attributes.Append(xAttr)
        xAttr = xdoc.CreateAttribute("Allowed")
        xAttr.Value = If(Me.ClientLicence.SpravceSkladu.AccessAllowed, 1, 0)
        xSManager.Attributes.Append(xAttr)
        xCLocation.AppendChild(xSManager)

        Dim xComparator As System.Xml.XmlNode = xdoc.CreateElement("AdvancedComparator")
        xAttr = xdoc.CreateAttribute("UserCountDependence")
        xAttr.Value = If(Me.ClientLicence.AdvancedComparator.UserCountDependence, 1, 0)
        xComparator.Attributes.Append(xAttr)
        xAttr = xdoc.CreateAttribute("Allowed")
        xAttr.Value = If(Me.ClientLicence.AdvancedComparator.AccessAllowed, 1, 0)
        xComparator.Attributes.Append(xAttr)
        xCLocation.AppendChild(xComparator)

        Dim xAdvReporting As System.Xml.XmlNode = xdoc.CreateElement("AdvancedReporting")
        xAttr = xdoc.CreateAttribute("UserCountDependence")
        xAttr.Value = If(Me.ClientLicence.AdvancedReporting.UserCountDependence, 1, 0)
        xAdvReporting.Attributes.Append(xAttr)
        xAttr = xdoc.CreateAttribute("Allowed")
        xAttr.Value = If(Me.ClientLicence.AdvancedReporting.AccessAllowed, 1, 0)
        xAdvReporting.Attributes.Append(xAttr)
        xCLocation.AppendChild(xAdvReporting)

        ' TecDoc is always written, so a licence saved here never triggers the missing-TecDoc
        ' defaults on the next load.
        Dim xTecDoc As System.Xml.XmlNode = xdoc.CreateElement("TecDoc")
        xAttr = xdoc.CreateAttribute("UserCountDependence")
        xAttr.Value = If(Me.ClientLicence.TecDoc.UserCountDependence, 1, 0)
        xTecDoc.Attributes.Append(xAttr)
        xAttr = xdoc.CreateAttribute("Allowed")
        xAttr.Value = If(Me.ClientLicence.TecDoc.AccessAllowed, 1, 0)
        xTecDoc.Attributes.Append(xAttr)
        xCLocation.AppendChild(xTecDoc)
        xLicence.AppendChild(xCLocation)


        ' XmlDocument.Save writes the whole document into memory, and ToArray hands those bytes to
        ' the encryptor.
        Dim str As New IO.MemoryStream
        xdoc.Save(str)
        Using lcmd As New Ixleza.ElvaLia.SQLClient.SQLCommand(New Ixleza.ElvaLia.SQLClient.SQLConnection(iConnectionString))
            lcmd.CommandText = "UPDATE Global_SidloFirmy SET LicenceData=@data WHERE ID=1 "
            ' The key is the current OwnerID, the same value the next LoadLicence reads from
            ' OwnerICO. A later load must pass that same key text to decrypt this data.
            lcmd.Parameters.AddWithValue("@data", Encryptor.Encrypt(str.ToArray, Me.OwnerID))
            lcmd.ExecuteNonQuery()
        End Using
        str = Nothing
        xdoc = Nothing
    End Sub

    ''' <summary>
    ''' Answers from SupportUserIDsCollection only. It returns False for every ID until a load with
    ''' IxlezaUserIDs has filled the list.
    ''' </summary>
    Public Function VerifySupportIDExist(ByVal IDUser As Integer) As Boolean
        Return SupportUserIDsCollection.Contains(IDUser)
    End Function
End Class
End Namespace
