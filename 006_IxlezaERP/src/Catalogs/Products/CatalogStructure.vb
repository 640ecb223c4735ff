' Reads and renames catalog classification entries (product groups, assortments and subgroups) by
' ID through shared indexed properties, each backed by a single SQL statement. Getters select the
' Nazev column, trim the scalar result and fall back to a translated placeholder when it is empty.
' Setters update that same column. Nothing is cached between calls, so every read and every
' assignment goes straight to the database.
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient
Imports Ixleza.ERP.Culture

Namespace Catalogs.Products

    ''' <summary>
    ''' Feature of product structure
    ''' </summary>
    Public Class CatalogStructure

        ''' <summary>
        ''' The getter returns the placeholder whenever the trimmed result is empty. For example, a
        ''' stored name of three spaces trims to "" and is replaced. Assigning to an ID that has no
        ''' row makes the UPDATE match nothing, so no name changes.
        ''' </summary>
        Public Shared Property NameOfGroup(ByVal ID As Integer) As String
            Get
                Dim n As String
                n = ""
                ' "with (nolock)" reads without waiting for locks, so a rename still uncommitted
                ' in another transaction can already be returned here.
                Using cmd As New SQLCommand("SELECT Nazev " &
                                            "FROM SKLAD_CIS_Produktoveskupiny with (nolock) " &
                                            "WHERE ID=" & CStr(ID))
                    n = cmd.ScalarString.Trim
                End Using
                If n.Length = 0 Then n = Translation.Translator.TranslateObject("(nezařazeno)")
                Return n
            End Get
            Set(ByVal value As String)
                ' The new name passes through Utils.Strings.CorrectSQLString before it is embedded
                ' in the quoted literal. ID is an Integer, so CStr yields only digits and an
                ' optional minus sign.
                Using cmd As New SQLCommand("UPDATE SKLAD_CIS_Produktoveskupiny  " &
                                            "SET Nazev='" & Utils.Strings.CorrectSQLString(value) & "' " &
                                            "WHERE ID=" & CStr(ID))
                    cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as NameOfGroup, but against the SKLAD_CIS_Sortimenty table.
        ''' </summary>
        Public Shared Property NameOfSortiment(ByVal ID As Integer) As String
            Get
                Dim n As String
                n = ""
                Using cmd As New SQLCommand("SELECT Nazev " &
                                            "FROM SKLAD_CIS_Sortimenty with (nolock) " &
                                            "WHERE ID=" & CStr(ID))
                    n = cmd.ScalarString.Trim
                End Using
                If n.Length = 0 Then n = Translation.Translator.TranslateObject("(nezařazeno)")
                Return n
            End Get
            Set(ByVal value As String)
                Using cmd As New SQLCommand("UPDATE SKLAD_CIS_Sortimenty  " &
                                            "SET Nazev='" & Utils.Strings.CorrectSQLString(value) & "' " &
                                            "WHERE ID=" & CStr(ID))
                    cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property

        Public Shared Property NameOfSubgroup(ByVal ID As Integer) As String
            Get
                Dim n As String
                n = ""
                Using cmd As New SQLCommand("SELECT Nazev " &
                                            "FROM SKLAD_CIS_Produktoveskupiny with (nolock) " &
                                            "WHERE ID=" & CStr(ID))
                    n = cmd.ScalarString.Trim
                End Using
                If n.Length = 0 Then n = Translation.Translator.TranslateObject("(nezařazeno)")
                Return n
            End Get
            Set(ByVal value As String)
                Using cmd As New SQLCommand("UPDATE SKLAD_CIS_Produktoveskupiny  " &
                                            "SET Nazev='" & Utils.Strings.CorrectSQLString(value) & "' " &
                                            "WHERE ID=" & CStr(ID))
                    cmd.ExecuteNonQuery()
                End Using
            End Set
        End Property

    End Class


End Namespace
