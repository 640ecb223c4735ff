Imports System.ComponentModel
Imports Ixleza.Core
Imports Ixleza.ERP.Errors
Imports Ixleza.ElvaLia.SQLClient

Namespace Catalogs.Products
    ''' <summary>
    ''' Represents a catalog item of the service kind and offers shared lookups against
    ''' SKLAD_Produkty. One lookup reads a product's base unit of measure by ID, with a configured
    ''' default when no usable value comes back. Another returns all service rows as lightweight ID,
    ''' code and name records in the nested class, whose FullName joins code and name for display.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class CatalogItemService
        Inherits CatalogItemBase

        ''' <summary>
        ''' Only forwards the ID to the base class; no data is loaded here.
        ''' </summary>
        Sub New(ID As Integer)
            MyBase.New(ID)
        End Sub

        ''' <summary>
        ''' Fixed answer with no database access, so every instance reports Service regardless of
        ''' its stored row.
        ''' </summary>
        Public Overrides ReadOnly Property Type() As CatalogItemTypes
            Get
                Return CatalogItemTypes.Service
            End Get
        End Property

        ''' <summary>
        ''' A parameterised shared property, so each read runs a new query with nothing cached.
        ''' </summary>
        Public Shared ReadOnly Property MernaJednotka_Zakladni(IDSluzba As Integer) As Integer
            Get
                Using comm As New SQLCommand
                    comm.CommandText = "SELECT ID_MJ_Zakladni FROM SKLAD_Produkty with (nolock) where ID=" & IDSluzba
                    Dim IDD = comm.ScalarInt32(-1)
                    ' Values below 1, including the -1 returned when nothing is read, fall back to
                    ' the configured default unit.
                    If IDD < 1 Then
                        Return Config.Global.Products.General.O.KartaSluzbyMerneJednotky
                    Else
                        Return IDD
                    End If
                End Using
            End Get
        End Property

        ''' <summary>
        ''' Vraci simple list bez custom fields..
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function GetListOfServices() As List(Of CatalogItemServiceSimple)
            ' Any exception during the query or the reads is logged with this method and an empty
            ' list is returned, so callers see failure the same as no services.
            Try
                Dim ret As New List(Of CatalogItemServiceSimple)
                ' Only rows with ID above 0 and ID_Typ 2 are listed, sorted by Nazev_2.
                Using comm As New SQLCommand("SELECT ID, Kod_Zbozi, Nazev_2  FROM SKLAD_Produkty with (nolock) where ID > 0 AND ID_Typ=2 order by Nazev_2 ")
                    While comm.Read
                        ret.Add(New CatalogItemServiceSimple() With {
                                .ID = comm.ReadInt32("ID"),
                                .Code = comm.ReadString("Kod_Zbozi"),
                                .Name = comm.ReadString("Nazev_2")
                            })
                    End While
                End Using
                Return ret
            Catch ex As Exception
                Errors.Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod)
                Return New List(Of CatalogItemServiceSimple)
            End Try
        End Function

        Public Class CatalogItemServiceSimple

            Public Property ID As Integer
            Public Property Code As String

            Public Property Name As String

            Public ReadOnly Property FullName As String
                Get
                    ' Code "S01" with name "Install" gives "(S01) Install". An empty code gives
                    ' just the name.
                    Return If(Code.Length > 0, "(" & Code & ") ", "") & Name
                End Get
            End Property

            ''' <summary>
            ''' ID starts at -1 and both strings empty, so FullName of an unfilled instance is an
            ''' empty string.
            ''' </summary>
            Sub New()
                ID = -1
                Code = ""
                Name = ""
            End Sub

        End Class

    End Class
End Namespace
