' Finds the region group a country belongs to by joining the group table to the country-to-group
' table.
Imports Ixleza.ElvaLia.SQLClient

Namespace Culture
Public Class Region


    Public Structure RegionInfo
        Dim IDRegion As ElvaLia.Culture.Regions
        Dim RegionName As String
    End Structure
    ''' <summary>
    ''' Only the first returned row is read, so a country in several groups yields just one of them.
    ''' No row gives Other with an empty name. On an error the exception is logged and Nothing is
    ''' returned, which for this structure means default field values with RegionName Nothing.
    ''' </summary>
    Public Shared ReadOnly Property Region(ByVal IDCountry As Integer) As RegionInfo
        Get
            Using SQL As New SQLCommand
                Try


                    SQL.CommandText = "SELECT a_Ciselnik_CIS_SkupinyStatu.ID, a_Ciselnik_CIS_SkupinyStatu.Nazev FROM a_Ciselnik_CIS_SkupinyStatu" &
                                      " with (nolock) JOIN a_Ciselnik_Staty_Skupiny with (nolock) ON" &
                                      " a_Ciselnik_CIS_SkupinyStatu.ID = a_Ciselnik_Staty_Skupiny.ID_Skupina WHERE a_Ciselnik_Staty_Skupiny.ID_Stat=" & IDCountry

                    If SQL.Read Then
                        Return New RegionInfo With {.IDRegion = SQL.ReadInt32("ID"), .RegionName = SQL.ReadString("Nazev")}
                    Else
                        Return New RegionInfo With {.IDRegion = ElvaLia.Culture.Regions.Other, .RegionName = ""}
                    End If
                Catch ex As Exception
                    Errors.Logger.LogEx(ex, System.Reflection.MethodBase.GetCurrentMethod())
                    Return Nothing
                End Try
            End Using
        End Get
    End Property

End Class
End Namespace
