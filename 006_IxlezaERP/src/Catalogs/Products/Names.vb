' Looks up a product name by its ID and returns it as one string, optionally prefixed with its
' assortment name.
Imports System.Data.Common
Imports System.Linq
Imports Ixleza.ERP.Catalogs.Products.PL_SpecialCodes
Imports Ixleza.ERP.Catalogs.Warehouse
Imports Ixleza.ElvaLia
Imports Ixleza.ElvaLia.SQLClient

Namespace Catalogs.Products

    Public Class Names

        ''' <summary>
        ''' Vrací plný název názvu
        ''' </summary>
        Public Shared ReadOnly Property Nazev(ByVal IDNazev As Int32) As String
            Get
                ' The one-argument form always includes the assortment.
                Return Nazev(IDNazev, True)
            End Get
        End Property


        ''' <summary>
        ''' Vrací plný název názvu
        ''' </summary>
        Public Shared ReadOnly Property Nazev(ByVal IDNazev As Int32, ByVal ZobrazitSortiment As Boolean) As String
            Get
                Dim Result As String = ""
                Dim Sql As String = ""

                Select Case ZobrazitSortiment
                    Case False
                        Sql = "SELECT         SKLAD_CIS_Nazvy.Nazev as Nazev " & _
                              "FROM           SKLAD_CIS_Nazvy  with (nolock) " & _
                              "      WHERE          SKLAD_CIS_Nazvy.ID =" & IDNazev

                    Case True
                        ' Names with ID_Sortiment above 0 become "assortment\name"; for example,
                        ' assortment A and name B give A\B. If the assortment row is missing,
                        ' isnull leaves "\B". Names without an assortment get the fixed '<žádný
                        ' sortiment>\' prefix.
                        Sql = "SELECT            CASE WHEN SKLAD_CIS_Nazvy.ID_Sortiment > 0 THEN isnull(SKLAD_CIS_Sortimenty.Nazev,'') + '\' + SKLAD_CIS_Nazvy.Nazev ELSE '<žádný sortiment>\' + SKLAD_CIS_Nazvy.Nazev END as Nazev " & _
                              "FROM           SKLAD_CIS_Nazvy  with (nolock) " &
                              "                     LEFT JOIN " &
                              "                 SKLAD_CIS_Sortimenty with (nolock) ON SKLAD_CIS_Nazvy.ID_Sortiment=SKLAD_CIS_Sortimenty.ID " & _
                              "WHERE          SKLAD_CIS_Nazvy.ID =" & IDNazev

                End Select

                Using Command As New SQLCommand(Sql)
                    ' The query's single value is returned as the name.
                    Return Command.ScalarString
                End Using

            End Get
        End Property

    End Class
End Namespace
