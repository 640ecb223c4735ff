' Builds the TecDoc navigation tree for one profile from the TECDOC_Tree_Custom tables. It loads
' custom nodes, picture shortcuts and the links that hang node subtrees under shortcuts. It also
' has shared helpers that name and list profiles and that read or write a node's view type. The
' constructor fixes IDProfile first, turning -3 into the configured web profile, and ProcessTree
' uses that value in each of its queries. IDs -3, -2 and -1 are reserved labels, not table rows.
' The shared helpers log database errors and return fallback values instead of raising them.
Imports System.Drawing
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ElvaLia.Data.TecDOC
Imports Ixleza.ERP.Culture.Translation

Namespace Catalogs.TecDoc

    Public Class NavigationTree

        Inherits Vehicles.NavigationTreeBase

        ''' <summary>
        ''' Identificator Produktu. Implicitne z Configurace
        ''' -3 - Default z konfigurace
        ''' -2 - Vypnuto (Original ze serveru)
        ''' </summary>
        Public ReadOnly Property IDProfile As Integer = -1

        ''' <summary>
        ''' Vrati Typ Node podle jeji ID
        ''' </summary>
        Public Shared Property TreeNodeType(ID As Integer) As ElvaLia.Catalogs.TecDOC.CustomTreeNodeType
            Get
                Try
                    Using c As New SQLClient.SQLCommand("SELECT isnull(IDViewType,0) FROM TECDOC_Tree_Custom  WHERE ID=" & ID)
                        c.CommandText = "SELECT isnull(IDViewType,0) FROM TECDOC_Tree_Custom  WHERE ID=" & ID
                        Return ElvaLia.TypeExtensions.ToInt32(c.ScalarString.Trim())
                    End Using
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                    Return 0
                End Try
            End Get
            Set(value As ElvaLia.Catalogs.TecDOC.CustomTreeNodeType)
                Try
                    Using c As New SQLClient.SQLCommand("UPDATE TECDOC_Tree_Custom SET IDViewType=" & CInt(value) & " WHERE ID=" & ID)
                        c.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Vrati Nazev profilu
        ''' </summary>
        Public Shared ReadOnly Property ProfileName(ID As Integer) As String
            Get
                Return ProfileName(ID, Session.Info.Language)
            End Get
        End Property

        ''' <summary>
        ''' Vrati Nazev profilu
        ''' </summary>
        Public Shared ReadOnly Property ProfileName(ID As Integer, Lang As ElvaLia.Culture.Languages) As String
            Get
                Select Case ID
                    Case -3
                        Return Texts.DefaultOption.Translate()
                    Case -2
                        Return Texts.TecDocOriginalTree.Translate()
                    Case -1
                        Return Texts.TecDocBasicTreeProfile.Translate()
                    Case Else
                        Try
                            Using c As New SQLClient.SQLCommand("SELECT ProfileName FROM TECDOC_Tree_Custom_Profiles with (nolock) WHERE ID = " & ID)
                                Return c.ScalarString.Trim()
                            End Using
                        Catch ex As Exception
                            Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                            Return ""
                        End Try
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Vrati seznam profilu
        ''' </summary>
        Public Shared ReadOnly Property Profiles(Optional SkipDefaultAndBasic As Boolean = False) As SortedList(Of Integer, String)
            Get
                Dim lst As New SortedList(Of Integer, String)
                If Not SkipDefaultAndBasic Then lst.Add(-3, Texts.DefaultOption.Translate)
                lst.Add(-2, Texts.TecDocOriginalTree.Translate)
                If Not SkipDefaultAndBasic Then lst.Add(-1, Texts.TecDocBasicTreeProfile.Translate)
                Try
                    Using c As New SQLClient.SQLCommand
                        Dim rd As Microsoft.Data.SqlClient.SqlDataReader = Nothing
                        c.CommandText = "SELECT * FROM TECDOC_Tree_Custom_Profiles with (nolock) ORDER BY ProfileName "
                        rd = c.ExecuteReader()
                        While rd.Read()
                            lst.Add(TypeExtensions.ToInt32(rd("ID").ToString()), rd("ProfileName").ToString().Trim())
                        End While
                        rd.Close()
                    End Using
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, Reflection.MethodBase.GetCurrentMethod())
                End Try
                Return lst
            End Get
        End Property

        ''' <summary>
        ''' A -3 argument is resolved here from the TecDoc catalog configuration so ProcessTree
        ''' works with a real profile ID; any other value, including -2 and -1, is kept as given.
        ''' </summary>
        Public Sub New(Options As Vehicles.NavigationTreeBase.Params, IDProfile As Integer)
            MyBase.New(Options)

            If IDProfile = -3 Then
                Me.IDProfile = Config.Configuration(Of Config.[Global].Catalogs.TecDoc).O.NavigationTreeWeb
            Else
                Me.IDProfile = IDProfile
            End If

        End Sub


        ''' <summary>
        ''' Fills both ByRef lists in three passes over one reused command: nodes, then shortcuts,
        ''' then shortcut links. The links pass needs the first two lists already built. For profile
        ''' -2 only CustomTree is set, to Nothing, and CustomShortcuts keeps what the caller passed.
        ''' </summary>
        Protected Overrides Sub ProcessTree(ByRef CustomTree As SortedList(Of Integer, Vehicles.NavigationTreeNode), ByRef CustomShortcuts As SortedList(Of Integer, Vehicles.NavigationTreeShortcut))
            If IDProfile = -2 Then
                CustomTree = Nothing
            Else
                Using c As New SQLCommand
                    Dim q As Database.Query
                    Dim rn As SortedList(Of Integer, Vehicles.NavigationTreeNode)
                    Dim rs As SortedList(Of Integer, Vehicles.NavigationTreeShortcut)

                    ' The LEFT JOIN gives one row per connector link of a node, and still one row
                    ' for a node with no link; the translated name expression is aliased back to
                    ' NameCZ so the reader finds it by that name.
                    q = New Database.Query()
                    With q
                        .Append("Select     TECDOC_Tree_Custom.ID, ")
                        .Append("           TECDOC_Tree_Custom.IDParent , ")
                        .Append("           " & Culture.Translation.SQLTranslator.TSQLDynamic("TECDOC_Tree_Custom.NameCZ") & " As NameCZ ").Comma()
                        .Append("           TECDOC_Tree_Connector.IDTecDoc ")
                        .Append("FROM       TECDOC_Tree_Custom ")
                        .Append("           LEFT JOIN ")
                        .Append("           TECDOC_Tree_Connector With (nolock) ON TECDOC_Tree_Connector.IDCustom=TECDOC_Tree_Custom.ID And TECDOC_Tree_Connector.IDProfile=" & IDProfile & "")
                        .Append("WHERE		TECDOC_Tree_Custom.IDProfile=" & IDProfile & " ")
                        .Append("ORDER BY	TECDOC_Tree_Custom.IDParent, TECDOC_Tree_Custom.NameCZ ")
                    End With

                    c.CommandText = q.Text
                    rn = New SortedList(Of Integer, Vehicles.NavigationTreeNode)
                    While c.Read()
                        Dim id As Integer = c.ReadInt32("ID", -1)
                        Dim idparent As Integer = c.ReadInt32("IDParent", -1)
                        Dim idtecdoc As Integer = c.ReadInt32("IDTecDoc", -1)
                        Dim name As String = c.ReadString("NameCZ")
                        ' Rows for the same node ID are merged and duplicate assembly IDs are
                        ' skipped. For example, node 5 linked to assemblies 100 and 200 arrives as
                        ' two rows and ends as one node with AssemblyIDs 100 and 200.
                        If Not rn.ContainsKey(id) Then
                            rn.Add(id, New Vehicles.NavigationTreeNode(Me, id, idparent, name, New List(Of Integer)))
                        End If
                        If Not rn(id).AssemblyIDs.Contains(idtecdoc) Then rn(id).AssemblyIDs.Add(idtecdoc)
                    End While
                    CustomTree = rn

                    rs = New SortedList(Of Integer, Vehicles.NavigationTreeShortcut)
                    c.CommandText = "Select		ID,  			Image As ImageData, 			datalength(Image) As ImageSize, 			Name , 			Description FROM		TECDOC_Tree_Custom_Shortcuts With (nolock) WHERE		IDProfile=" & IDProfile
                    While c.Read()
                        If Not rs.ContainsKey(c.ReadInt32("ID", -1)) Then
                            Dim m As Image = Nothing
                            Dim sc As Vehicles.NavigationTreeShortcut = Nothing

                            ' A zero image size means no stored picture, so the bundled
                            ' placeholder resource is used instead.
                            If c.ReadDouble("ImageSize") > 0 Then
                                m = c.ReadImage("ImageData")
                            Else
                                ' The placeholder is copied into a new Bitmap because an Image
                                ' from Image.FromStream needs its stream kept open; the copy lets
                                ' the stream and temporary image be disposed here.
                                Using md As New System.IO.MemoryStream(My.Resources.noiamge), placeholder As Image = Image.FromStream(md)
                                    m = New Bitmap(placeholder)
                                End Using
                            End If
                            sc = New Vehicles.NavigationTreeShortcut(Me, c.ReadInt32("ID", -1), c.ReadString("Name"), c.ReadString("Description"), m)
                            rs.Add(sc.ID, sc)
                        End If
                    End While

                    'Pripojeni stromu
                    'Pripojeni stromu zkratkam (klikneme na obrazek a hned pokracuje podstrom
                    c.CommandText = "Select IDCustom, IDTecdoc FROM [TECDOC_Tree_Connector] With (nolock) WHERE IDProfile=" & IDProfile & " And isnull(IDCustomType,0)=" & CInt(Ixleza.ElvaLia.Catalogs.TecDOC.CustomTreeConnectionType.shortcut)
                    ' In these shortcut-type connector rows IDCustom names a shortcut and IDTecDoc
                    ' holds a custom node ID, so it is looked up in rn; rows whose shortcut or
                    ' node was not loaded are skipped.
                    While c.Read()
                        Dim idcust As Integer = c.ReadInt32("IDCustom", -1)
                        If rs.ContainsKey(idcust) Then
                            Dim idtec As Integer = c.ReadInt32("IDTecDoc", -1)
                            If rn.ContainsKey(idtec) Then rs(idcust).Nodes.Add(rn(idtec))
                        End If
                    End While

                    CustomShortcuts = rs
                End Using
            End If
        End Sub


    End Class

End Namespace
